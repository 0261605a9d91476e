Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
''' <summary>
''' Holds a single read method that branches on gDBType, as the other data-access classes in this
''' folder do.
''' </summary>
Public Class QuanLyNghiHuu_DAL
    ''' <summary>
    ''' Unlike the String list in QuanLyLuongVaPhuCap_DAL, ID_phong_ban_list is an Integer here, so
    ''' one number goes to sp_hrTongThoiGianDongBaoHiem_Load_List on either path.
    ''' </summary>
    Public Function Load_TongThoiGianDongBaoHiem_Load_List(ByVal ID_phong_ban_list As Integer) As DataTable
        Try
            If (gDBType = clsSystem.DBType.SQLSERVER) Then
                Dim cmd(0) As SqlClient.SqlParameter
                cmd(0) = New SqlClient.SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTongThoiGianDongBaoHiem_Load_List", cmd)
            Else
                Dim cmd(0) As OracleClient.OracleParameter
                cmd(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return UDB.SelectTableSP("sp_hrTongThoiGianDongBaoHiem_Load_List", cmd)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
