' Reads and writes per-student score records identified by student id, semester (Hoc_ky) and
' school year (Nam_hoc), using stored procedures whose names start with sp_svDiemThuongRenLuyen or
' sp_svSinhVienDiemThuongRenLuyen. Each method builds its own SqlParameter array, passes it to UDB
' with a procedure name, and returns UDB's result directly. The class has no fields, so its
' methods can be called in any order. Loads return DataTables, and insert, update and delete
' return the integer from UDB.ExecuteSP. Delete and the existence check take the same id, semester
' and year that insert and update send along with the score and reason.
Imports GarviLin.DAL.DBManager
#Region " Imports "

Imports GarviLin.Machine

Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Entity.DatabaseSchema



#End Region

Namespace Global.GarviLin.DAL
    Namespace DBManager
        Public Class DiemThuongRenLuyen_DAL

#Region " Select Method "

            ''' <summary>
            ''' ID_lops is sent as a single string parameter and is not parsed here, so its format
            ''' must match what sp_svDiemThuongRenLuyen_Load_List expects.
            ''' </summary>
            Public Function Load_DiemThuongRenLuyenLop_list(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
                Try
                    ' VB array bounds are inclusive, so parameters(2) has three slots, indices 0
                    ' to 2. Adding a fourth parameter means raising the bound to 3, or the new
                    ' assignment throws IndexOutOfRangeException.
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    Return UDB.SelectTableSP("sp_svDiemThuongRenLuyen_Load_List", parameters)
                Catch ex As Exception
                    ' Failures from building parameters or from UDB reach the caller; this method
                    ' adds no handling of its own.
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Unlike the list load, this one filters by the class string alone, with no semester
            ''' or year, and uses a different procedure.
            ''' </summary>
            Public Function Load_SVDiemThuongRenLuyenLop(ByVal ID_lops As String) As DataTable
                Try
                    Dim parameters(0) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                    Return UDB.SelectTableSP("sp_svSinhVienDiemThuongRenLuyen_Load", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Insert Method "

            ''' <summary>
            ''' parameters(4) gives the five slots the insert procedure receives.
            ''' </summary>
            Public Function Insert_DiemThuongRenLuyen(ByVal obj As DiemThuongRenLuyen) As Integer
                Try
                    Dim parameters(4) As SqlClient.SqlParameter
                    ' The student id is read after converting obj to DanhSachSinhVien, so the
                    ' value sent is that type's ID_sv.
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Diem", obj.Diem)
                    parameters(2) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                    parameters(3) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                    parameters(4) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                    ' The integer is whatever UDB.ExecuteSP reports, passed back unchanged.
                    Return UDB.ExecuteSP("sp_svDiemThuongRenLuyen_Insert", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Update Method "

            ''' <summary>
            ''' Sends the same five values as the insert; only the procedure name differs, so
            ''' sp_svDiemThuongRenLuyen_Update decides which row to change.
            ''' </summary>
            Public Function Update_DiemThuongRenLuyen(ByVal obj As DiemThuongRenLuyen) As Integer
                Try
                    Dim parameters(4) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Diem", obj.Diem)
                    parameters(2) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                    parameters(3) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                    parameters(4) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                    Return UDB.ExecuteSP("sp_svDiemThuongRenLuyen_Update", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Delete Method "

            ''' <summary>
            ''' Takes the key values directly rather than an entity, so no conversion to
            ''' DanhSachSinhVien is involved.
            ''' </summary>
            Public Function Delete_DiemThuongRenLuyen(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    ' Nam_hoc must not be Nothing, because ADO.NET treats a parameter whose Value
                    ' is Nothing as not supplied. Use DBNull.Value when SQL NULL is meant.
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    Return UDB.ExecuteSP("sp_svDiemThuongRenLuyen_Delete", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Check Exists "

            ''' <summary>
            ''' Returns 1 when the check procedure yields at least one row and 0 when it yields
            ''' none. For example, two matching rows still give 1, and an empty table gives 0.
            ''' </summary>
            Public Function CheckExits_DiemThuongRenLuyen(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
                Try
                    Dim dt As New DataTable
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    ' The empty DataTable created above is discarded here; only the table from
                    ' SelectTableSP is inspected.
                    dt = UDB.SelectTableSP("sp_svDiemThuongRenLuyen_CheckExits", parameters)
                    If (dt.Rows.Count > 0) Then
                        Return 1
                    Else
                        Return 0
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

        End Class

    End Namespace
End Namespace
