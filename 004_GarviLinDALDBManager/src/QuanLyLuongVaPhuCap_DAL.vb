Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
''' <summary>
''' Wraps procedures and a view for salary and allowance data. The class has no fields, and each
''' method rethrows any exception it catches.
''' </summary>
Public Class QuanLyLuongVaPhuCap_DAL
    ''' <summary>
    ''' Sends one Luong_co_ban value and the modifying user name to
    ''' sp_hrLuong_Update_Theo_Luong_Coban, which applies them, and returns what ExecuteSP reports.
    ''' </summary>
    Public Function Luong_Update_Theo_Luong_Coban(ByVal Luong_co_ban As Double, ByVal ModifyUserName As String) As Integer
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(1) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@Luong_co_ban", Luong_co_ban)
                cmd(1) = New SqlClient.SqlParameter("@ModifyUserName", ModifyUserName)
                Return UDB.ExecuteSP("sp_hrLuong_Update_Theo_Luong_Coban", cmd)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_phong_ban_list is a String sent as a single parameter, so any list format inside it is
    ''' read by the procedure, not by this code.
    ''' </summary>
    Public Function Load_QuanLyLuongVaPhuCap_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(0) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyLuongVaPhuCap_Load_List", cmd)
            Else
                Dim cmd(0) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrQuanLyLuongVaPhuCap_Load_List", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_QuanLyLuongVaPhuCap_CanBo(ByVal ID_can_bo As Integer) As DataTable
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                ' Builds the query text directly from the integer ID instead of a parameter. For
                ' example, 42 gives "select * from v_hrQuanLyLuongVaPhuCap where id_can_bo=42".
                Dim str As String = "select * from v_hrQuanLyLuongVaPhuCap where id_can_bo=" + ID_can_bo.ToString()
                Return UDB.SelectTable(str)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
