' Reads and writes DanhSachNoHocPhiNienChe records keyed by ID_sv, Hoc_ky and Nam_hoc through
' GarviLin.Machine.UDB stored-procedure calls. Each method chooses SqlClient or OracleClient
' parameters from the shared gDBType. Load and CheckExist run only on SQL Server, while Insert,
' Update and Delete send the same procedure names on both providers. Option Strict On forbids
' implicit narrowing conversions and late binding anywhere in this file.
Option Strict On
''' <summary>
''' Holds no fields, so each call stands alone and needs no set-up or call order.
''' </summary>
Public Class DanhSachNoHocPhiNienChe_DAL
  ''' <summary>
  ''' Argument order differs from the DoiTuongHocPhi loaders: dsID_lop comes first here, then Hoc_ky
  ''' and Nam_hoc, so positional callers must follow this signature. It returns Nothing when gDBType
  ''' is not SQLServer.
  ''' </summary>
  Public Function Load_DanhSachNoHocPhiNienChe(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
    Try
      If gDBType = emDBType.SQLServer Then
        Dim prm(2) As SqlClient.SqlParameter
        prm(0) = New SqlClient.SqlParameter("@dsID_lop", dsID_lop)
        prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
        prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
        Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachNoHocPhiNienChe_Load", prm)
      End If
    Catch ex As Exception
      ' Rethrowing ex keeps the exception type, but its stack trace restarts at this method; each
      ' method here ends this way.
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' All six values are read from obj: the key fields plus So_tien_no, Ngay_cap_nhat and UserName.
  ''' The caller must therefore fill the date and user on obj before calling.
  ''' </summary>
  Public Function Insert_DanhSachNoHocPhiNienChe(ByVal obj As GarviLin.Entity.Entity.DanhSachNoHocPhiNienChe) As Integer
    Try
      If gDBType = emDBType.SQLServer Then
        ' An upper bound of 5 gives six slots, one per procedure parameter, with the keys in slots
        ' 0 to 2.
        Dim prm(5) As SqlClient.SqlParameter
        prm(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
        prm(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
        prm(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
        prm(3) = New SqlClient.SqlParameter("@So_tien_no", obj.So_tien_no)
        prm(4) = New SqlClient.SqlParameter("@Ngay_cap_nhat", obj.Ngay_cap_nhat)
        prm(5) = New SqlClient.SqlParameter("@UserName", obj.UserName)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Insert", prm)
      Else
        Dim prm(5) As OracleClient.OracleParameter
        prm(0) = New OracleClient.OracleParameter(":ID_sv", obj.ID_sv)
        prm(1) = New OracleClient.OracleParameter(":Hoc_ky", obj.Hoc_ky)
        prm(2) = New OracleClient.OracleParameter(":Nam_hoc", obj.Nam_hoc)
        prm(3) = New OracleClient.OracleParameter(":So_tien_no", obj.So_tien_no)
        prm(4) = New OracleClient.OracleParameter(":Ngay_cap_nhat", obj.Ngay_cap_nhat)
        prm(5) = New OracleClient.OracleParameter(":UserName", obj.UserName)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Insert", prm)
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' As in the DoiTuongHocPhi update, the row key comes from the separate ID_sv, Hoc_ky and Nam_hoc
  ''' arguments. From obj only So_tien_no, Ngay_cap_nhat and UserName are sent.
  ''' </summary>
  Public Function Update_DanhSachNoHocPhiNienChe(ByVal obj As GarviLin.Entity.Entity.DanhSachNoHocPhiNienChe, ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
    Try
      If gDBType = emDBType.SQLServer Then
        Dim prm(5) As SqlClient.SqlParameter
        prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
        prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
        prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
        prm(3) = New SqlClient.SqlParameter("@So_tien_no", obj.So_tien_no)
        prm(4) = New SqlClient.SqlParameter("@Ngay_cap_nhat", obj.Ngay_cap_nhat)
        prm(5) = New SqlClient.SqlParameter("@UserName", obj.UserName)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Update", prm)
      Else
        Dim prm(5) As OracleClient.OracleParameter
        prm(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
        prm(1) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
        prm(2) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
        prm(3) = New OracleClient.OracleParameter(":So_tien_no", obj.So_tien_no)
        prm(4) = New OracleClient.OracleParameter(":Ngay_cap_nhat", obj.Ngay_cap_nhat)
        prm(5) = New OracleClient.OracleParameter(":UserName", obj.UserName)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Update", prm)
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Removes a record by the same three-part key, on either provider, and returns ExecuteSP's
  ''' Integer unchanged.
  ''' </summary>
  Public Function Delete_DanhSachNoHocPhiNienChe(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
    Try
      If gDBType = emDBType.SQLServer Then
        Dim prm(2) As SqlClient.SqlParameter
        prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
        prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
        prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Delete", prm)
      Else
        Dim prm(2) As OracleClient.OracleParameter
        prm(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
        prm(1) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
        prm(2) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
        Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachNoHocPhiNienChe_Delete", prm)
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Only a SQL Server path exists. When gDBType is anything else, the function ends without a
  ''' Return and yields the Boolean default, False.
  ''' </summary>
  Public Function CheckExist_DanhSachNoHocPhiNienChe(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Boolean
    Try
      If gDBType = emDBType.SQLServer Then
        Dim prm(2) As SqlClient.SqlParameter
        prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
        prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
        prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
        Dim dt As DataTable
        dt = GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachNoHocPhiNienChe_CheckExist", prm)
        ' Any row in the result means the key exists, whatever the row holds; an empty table gives
        ' False.
        If dt.Rows.Count > 0 Then
          Return True
        Else
          Return False
        End If
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Function
End Class
