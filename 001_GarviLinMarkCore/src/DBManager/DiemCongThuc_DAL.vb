' Data-access layer for grading formulas and their assignment to course/program pairs, with each
' method wrapping exactly one stored procedure. Reads go through SelectTableSP and return a
' DataTable. Writes build a SqlParameter array and pass it to ExecuteSP, returning its integer
' result unchanged. The methods share no state, so any call order works. The catch blocks only
' rethrow, leaving error handling to callers.
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Machine.UDB
Namespace DBManager

    Friend Class DiemCongThuc_DAL
#Region "SELECT"
        ''' <summary>
        ''' Takes no parameters and returns whatever table the list procedure produces.
        ''' </summary>
        Function Load_DiemCongThuc_List() As DataTable
            Try
                Return SelectTableSP("sp_svDiemCongThuc_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Returns the course/program-to-formula mapping that Update_DiemCongThuc_HocPhan_CTDT
        ''' edits.
        ''' </summary>
        Function Load_HocPhan_CTDT_CongThuc() As DataTable
            Try
                Return SelectTableSP("sp_svDiemCongThuc_HocPhan_CTDT_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region

#Region "INSERT"
        Function Insert_DiemCongThuc(ByVal Ten_cong_thuc As String, _
                              ByVal Cong_thuc_tinh_diem_TBCHP As String, _
                              ByVal Cong_thuc_tinh_diem_TBCBP As String) As Integer
            Try

                ' A VB array bound of 2 gives three slots (0, 1 and 2), one for each formula
                ' field.
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@Ten_cong_thuc", Ten_cong_thuc)
                params(1) = New SqlParameter("@Cong_thuc_tinh_diem_TBCHP", Cong_thuc_tinh_diem_TBCHP)
                params(2) = New SqlParameter("@Cong_thuc_tinh_diem_TBCBP", Cong_thuc_tinh_diem_TBCBP)

                ' Assigning to the function name sets the return value, which is ExecuteSP's
                ' result.
                Insert_DiemCongThuc = ExecuteSP("sp_svDiemCongThuc_Insert", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region
#Region "UPDATE"
        Function Update_DiemCongThuc(ByVal Ten_cong_thuc As String, _
                              ByVal Cong_thuc_tinh_diem_TBCHP As String, _
                              ByVal Cong_thuc_tinh_diem_TBCBP As String, _
                              ByVal ID_cong_thuc As Integer) As Integer
            Try

                ' The ID comes first here although it is the last argument, because each value is
                ' tagged with its parameter name rather than placed by position.
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_cong_thuc", ID_cong_thuc)
                params(1) = New SqlParameter("@Ten_cong_thuc", Ten_cong_thuc)
                params(2) = New SqlParameter("@Cong_thuc_tinh_diem_TBCHP", Cong_thuc_tinh_diem_TBCHP)
                params(3) = New SqlParameter("@Cong_thuc_tinh_diem_TBCBP", Cong_thuc_tinh_diem_TBCBP)
                Update_DiemCongThuc = ExecuteSP("sp_svDiemCongThuc_Update", params)

            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Links one course and program pair to a formula by ID.
        ''' </summary>
        Function Update_DiemCongThuc_HocPhan_CTDT(ByVal ID_mon As Integer, _
                                                  ByVal ID_dt As Integer, _
                                                  ByVal ID_cong_thuc As Integer) As Integer
            Try

                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@ID_cong_thuc", ID_cong_thuc)
                params(1) = New SqlParameter("@ID_dt", ID_dt)
                params(2) = New SqlParameter("@ID_mon", ID_mon)


                Update_DiemCongThuc_HocPhan_CTDT = ExecuteSP("sp_svDiemCongThuc_HocPhan_CTDT_Update", params)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region "DELETE"
        Function Delete_DiemCongThuc(ByVal ID_cong_thuc As Integer) As Integer
            Try
                ' A bound of 0 gives a one-element array that holds only the ID.
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_cong_thuc", ID_cong_thuc)
                Delete_DiemCongThuc = ExecuteSP("sp_svDiemCongThuc_Delete", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region
        ''' <summary>
        ''' Sends both the ID and the name so the procedure can decide what counts as an existing
        ''' match.
        ''' </summary>
        Function CheckExist_DiemCongThuc(ByVal ID_cong_thuc As Integer, ByVal Ten_cong_thuc As String) As Boolean
            Try
                Dim vResult As DataTable, params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_cong_thuc", ID_cong_thuc)
                params(1) = New SqlParameter("@Ten_cong_thuc", Ten_cong_thuc)
                vResult = SelectTableSP("sp_svDiemCongThuc_CheckExist", params)
                ' Not binds looser than =, so this means Not (Count = 0): 0 rows gives False, and
                ' 1 or more rows gives True.
                CheckExist_DiemCongThuc = Not vResult.Rows.Count = 0
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
