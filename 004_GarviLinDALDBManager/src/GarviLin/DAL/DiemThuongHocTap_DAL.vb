Imports GarviLin.DAL.DBManager
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.OracleClient

Imports GarviLin.Machine

Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity

#End Region

Namespace Global.GarviLin.DAL
    Namespace DBManager
        ''' <summary>
        ''' Data access for study bonus points. Every method branches on gDBType: the SQL Server
        ''' path names parameters with "@" and the other path uses OracleParameter names with ":".
        ''' Errors are not handled here; each Catch rethrows to the caller.
        ''' </summary>
        Public Class DiemThuongHocTap_DAL

#Region " Select Method "

            ''' <summary>
            ''' Loads by ID_lops. Hoc_ky defaults to 0 and Nam_hoc to an empty string, and the SQL
            ''' Server path sends these defaults as they are. The other path sends only ID_lops, so
            ''' the term and year filters apply only on SQL Server.
            ''' </summary>
            Public Function Load_DiemThuongHocTapLop(ByVal ID_lops As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "") As DataTable
                Try
                    ' Any gDBType value other than DB_Type.SqlServer falls to the Else branch, so
                    ' every non-SQL Server setting takes the OracleParameter path.
                    If gDBType = DB_Type.SqlServer Then
                        ' In Visual Basic the array bound is the upper index, so parameters(2)
                        ' holds three slots, 0 to 2. The same reading applies to every array in
                        ' this class, for example parameters(4) holds five.
                        Dim parameters(2) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_lops", ID_lops)
                        parameters(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                        ' When the caller omits the optional arguments, this branch still binds
                        ' Hoc_ky as 0 and Nam_hoc as the declared default, so the procedure
                        ' receives those values rather than having the parameters left out.
                        parameters(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                        ' This procedure is also called by Load_DiemThuongHocTap with @ID_sv
                        ' instead of @ID_lops. Changing its parameters affects both methods.
                        Return UDB.SelectTableSP("sp_svDiemThuongHocTap_Load", parameters)
                    Else
                        ' This array has a single slot, so whatever term and year the caller
                        ' passed in are dropped before the call on this branch.
                        Dim parameters(0) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_lops", ID_lops)
                        Return UDB.SelectTableSP("sp_svDiemThuongHocTap_Load", parameters)
                    End If

                Catch ex As Exception
                    ' The same exception object goes back to the caller. No logging or wrapping
                    ' happens here, and the same pattern repeats in every method of the class.
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Loads by ID_lops alone. No term or year is sent on either path.
            ''' </summary>
            Public Function Load_SVDiemThuongHocTapLop(ByVal ID_lops As String) As DataTable
                Try
                    ' Unlike Load_DiemThuongHocTapLop, both branches bind the same single value,
                    ' so both databases receive identical input.
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(0) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_lops", ID_lops)
                        ' This is sp_svSinhVienDiemThuongHocTap_Load, a separate procedure from
                        ' the sp_svDiemThuongHocTap_Load that Load_DiemThuongHocTapLop calls, so a
                        ' change to one does not reach the other method.
                        Return UDB.SelectTableSP("sp_svSinhVienDiemThuongHocTap_Load", parameters)
                    Else
                        Dim parameters(0) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_lops", ID_lops)
                        Return UDB.SelectTableSP("sp_svSinhVienDiemThuongHocTap_Load", parameters)
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Both paths send the same three values, ID_lops, Hoc_ky and Nam_hoc, under the same
            ''' names.
            ''' </summary>
            Public Function Load_SVDiemThuongHocTapLop_List(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(2) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_lops", ID_lops)
                        parameters(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                        parameters(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                        ' A third procedure, the _Load_List variant, serves this method alone. Its
                        ' parameter list must stay in step with both branches here.
                        Return UDB.SelectTableSP("sp_svSinhVienDiemThuongHocTap_Load_List", parameters)
                    Else
                        Dim parameters(2) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_lops", ID_lops)
                        parameters(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                        parameters(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                        Return UDB.SelectTableSP("sp_svSinhVienDiemThuongHocTap_Load_List", parameters)
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            Public Function Load_DiemThuongHocTap(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(2) As SqlParameter
                        ' ID_sv is an Integer here, while ID_lops in the class-level loads is a
                        ' String.
                        parameters(0) = New SqlParameter("@ID_sv", ID_sv)
                        parameters(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                        parameters(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                        Return UDB.SelectTableSP("sp_svDiemThuongHocTap_Load", parameters)
                    Else
                        Dim parameters(2) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_sv", ID_sv)
                        parameters(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                        parameters(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                        Return UDB.SelectTableSP("sp_svDiemThuongHocTap_Load", parameters)
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Sends the student key, term, year and Diem to the lock procedure. Ly_do is not
            ''' bound, so any reason held on obj plays no part in this call. The Integer result
            ''' comes straight from UDB.ExecuteSP.
            ''' </summary>
            Public Function Update_DiemThuongHocTapLock(ByVal obj As DiemThuongHocTap) As Integer
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(3) As SqlParameter
                        ' ID_sv is read through a cast to DanhSachSinhVien, so obj must convert to
                        ' that type. Otherwise CType throws InvalidCastException. A Nothing obj
                        ' fails with NullReferenceException when ID_sv is read.
                        parameters(0) = New SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        ' Hoc_ky, Nam_hoc and Diem are read from obj as a DiemThuongHocTap
                        ' directly. Only ID_sv goes through the cast.
                        parameters(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                        parameters(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                        parameters(3) = New SqlParameter("@Diem", obj.Diem)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Lock", parameters)
                    Else
                        Dim parameters(3) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        parameters(1) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                        parameters(2) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                        parameters(3) = New OracleParameter(":Diem", obj.Diem)
                        ' This goes through ExecuteSP rather than SelectTableSP, so no table comes
                        ' back and the caller gets only the Integer.
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Lock", parameters)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
#End Region

#Region " Insert Method "

            ''' <summary>
            ''' Inserts one row from obj with five named values: ID_sv, Diem, Hoc_ky, Nam_hoc and
            ''' Ly_do. The triple ID_sv, Hoc_ky and Nam_hoc is the one CheckExits_DiemThuongHocTap
            ''' tests, so a caller can probe for an existing row before choosing Insert or Update.
            ''' </summary>
            Public Function Insert_DiemThuongHocTap(ByVal obj As DiemThuongHocTap) As Integer
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(4) As SqlParameter
                        ' Same cast rule as the lock method: obj must convert to DanhSachSinhVien.
                        parameters(0) = New SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        ' Diem sits in the second slot here but the fourth in the lock method.
                        ' Each value carries its own name, so when reordering, keep the names
                        ' matching the procedure's parameters.
                        parameters(1) = New SqlParameter("@Diem", obj.Diem)
                        parameters(2) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                        parameters(3) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                        ' Ly_do is bound exactly as obj holds it. This class applies no length or
                        ' content check before the call.
                        parameters(4) = New SqlParameter("@Ly_do", obj.Ly_do)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Insert", parameters)
                    Else
                        Dim parameters(4) As OracleParameter
                        ' The Oracle branch mirrors the SQL Server slots one for one, with ':'
                        ' names and the same cast on obj for ID_sv.
                        parameters(0) = New OracleParameter(":ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        parameters(1) = New OracleParameter(":Diem", obj.Diem)
                        parameters(2) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                        parameters(3) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                        parameters(4) = New OracleParameter(":Ly_do", obj.Ly_do)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Insert", parameters)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Update Method "

            ''' <summary>
            ''' Update binds the same five values in the same slots as Insert, and only the
            ''' procedure name differs. A field added to the parameters of one method must be added
            ''' to the other for the two to stay aligned.
            ''' </summary>
            Public Function Update_DiemThuongHocTap(ByVal obj As DiemThuongHocTap) As Integer
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(4) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        parameters(1) = New SqlParameter("@Diem", obj.Diem)
                        parameters(2) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                        parameters(3) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                        parameters(4) = New SqlParameter("@Ly_do", obj.Ly_do)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Update", parameters)
                    Else
                        Dim parameters(4) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                        parameters(1) = New OracleParameter(":Diem", obj.Diem)
                        parameters(2) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                        parameters(3) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                        parameters(4) = New OracleParameter(":Ly_do", obj.Ly_do)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Update", parameters)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Delete Method "

            ''' <summary>
            ''' Delete is keyed by ID_sv, Hoc_ky and Nam_hoc, the same triple that
            ''' CheckExits_DiemThuongHocTap tests.
            ''' </summary>
            Public Function Delete_DiemThuongHocTap(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
                ' The key arrives as three separate values rather than an entity, so no cast to
                ' DanhSachSinhVien is involved in deleting.
                Try
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(2) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_sv", ID_sv)
                        parameters(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                        parameters(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                        ' The procedure's Integer result is returned unchanged. This class does
                        ' not interpret it, for example as a row count.
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Delete", parameters)
                    Else
                        Dim parameters(2) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_sv", ID_sv)
                        parameters(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                        parameters(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                        Return UDB.ExecuteSP("sp_svDiemThuongHocTap_Delete", parameters)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Check Exists "

            ''' <summary>
            ''' Returns 1 when the procedure yields at least one row and 0 when it yields none. Row
            ''' contents are ignored, so a result with several rows still gives 1. Unlike
            ''' CheckExist_DoiTuongChinhSach, the result is an Integer, not a Boolean.
            ''' </summary>
            Public Function CheckExits_DiemThuongHocTap(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
                Try
                    ' This empty table is only a placeholder. Both branches replace it with the
                    ' procedure's result before Rows.Count is read.
                    Dim dt As New DataTable
                    If gDBType = DB_Type.SqlServer Then
                        Dim parameters(2) As SqlParameter
                        parameters(0) = New SqlParameter("@ID_sv", ID_sv)
                        parameters(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                        parameters(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                        dt = UDB.SelectTableSP("sp_svDiemThuongHocTap_CheckExits", parameters)
                    Else
                        Dim parameters(2) As OracleParameter
                        parameters(0) = New OracleParameter(":ID_sv", ID_sv)
                        parameters(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                        parameters(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                        dt = UDB.SelectTableSP("sp_svDiemThuongHocTap_CheckExits", parameters)
                    End If

                    ' Only the row count matters, so the procedure may select any columns.
                    If (dt.Rows.Count > 0) Then
                        Return 1
                    Else
                        ' A 0 here always means the procedure ran and returned no rows, because
                        ' any failure in either SelectTableSP call leaves through the Catch
                        ' instead of reaching this line.
                        Return 0
                    End If

                Catch ex As Exception
                    ' Errors from the existence check reach the caller as exceptions, never as 0.
                    ' A caller choosing between Insert and Update therefore sees a failure rather
                    ' than an apparent "not found".
                    Throw ex
                End Try
            End Function

#End Region

        End Class

    End Namespace
End Namespace
