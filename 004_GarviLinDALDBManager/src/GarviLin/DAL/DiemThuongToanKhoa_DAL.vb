' Reads and writes a student score record keyed by student id alone, with no semester or year.
' Insert and update take id, score and reason from a DiemThuongToanKhoa entity. Delete and the
' existence check take only the id, and two loads return DataTables for a class string. Each
' method builds a SqlParameter array, calls UDB with a procedure name, and returns the result
' unchanged. There are no fields and no required call order.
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
        Public Class DiemThuongToanKhoa_DAL

            ''' <summary>
            ''' Returns the procedure's table for the class string given.
            ''' Load_SVDiemThuongToanKhoaLop takes the same argument but calls a different
            ''' procedure.
            ''' </summary>
            Public Function Load_DiemThuongToanKhoa(ByVal ID_lops As String) As DataTable
                Try
                    Dim parameters(0) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                    Return UDB.SelectTableSP("sp_svDiemThuongToanKhoa_Load", parameters)
                Catch ex As Exception
                    ' Exceptions from parameter building or UDB propagate to the caller unchanged
                    ' in type.
                    Throw ex
                End Try
            End Function

#Region " Insert Method "

            ''' <summary>
            ''' Sends three values. Because no semester or year is passed, the id is the only key
            ''' that the delete and existence check in this class can use.
            ''' </summary>
            Public Function Insert_DiemThuongToanKhoa(ByVal obj As DiemThuongToanKhoa) As Integer
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    ' ID_sv is read through a conversion of obj to DanhSachSinhVien, so the id
                    ' sent is that type's member.
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Diem", obj.Diem)
                    parameters(2) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                    Return UDB.ExecuteSP("sp_svDiemThuongToanKhoa_Insert", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region


#Region " Update Method "

            ''' <summary>
            ''' Uses exactly the insert's parameters; only the procedure name differs.
            ''' </summary>
            Public Function Update_DiemThuongToanKhoa(ByVal obj As DiemThuongToanKhoa) As Integer
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", CType(obj, DanhSachSinhVien).ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Diem", obj.Diem)
                    parameters(2) = New SqlClient.SqlParameter("@Ly_do", obj.Ly_do)
                    Return UDB.ExecuteSP("sp_svDiemThuongToanKhoa_Update", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region


#Region " Delete Method "

            ''' <summary>
            ''' Deletes by student id alone, passed as an Integer. The single-slot array
            ''' parameters(0) holds just that value.
            ''' </summary>
            Public Function Delete_DiemThuongToanKhoa(ByVal ID_sv As Integer) As Integer
                Try
                    Dim parameters(0) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    Return UDB.ExecuteSP("sp_svDiemThuongToanKhoa_Delete", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Check Exists "

            ''' <summary>
            ''' Gives 1 if the check procedure returns any row and 0 on an empty table. A result of
            ''' three rows still yields 1.
            ''' </summary>
            Public Function CheckExits_DiemThuongToanKhoa(ByVal ID_sv As Integer) As Integer
                Try
                    Dim dt As New DataTable
                    Dim parameters(0) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    dt = UDB.SelectTableSP("sp_svDiemThuongToanKhoa_CheckExits", parameters)
                    If (dt.Rows.Count > 0) Then
                        Return 1
                    Else
                        Return 0
                    End If

                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Despite sitting in the Check Exists region, this is a load. It returns the
            ''' procedure's table for the class string rather than a 1 or 0 flag.
            ''' </summary>
            Public Function Load_SVDiemThuongToanKhoaLop(ByVal ID_lops As String) As DataTable
                Try
                    Dim parameters(0) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                    Return UDB.SelectTableSP("sp_svSinhVienDiemThuongToanKhoa_Load", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

        End Class

    End Namespace
End Namespace
