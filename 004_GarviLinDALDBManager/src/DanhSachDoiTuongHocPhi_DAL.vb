''' <summary>
''' Wraps each operation on records keyed by ID_sv, Hoc_ky and Nam_hoc in a call to
''' GarviLin.Machine.UDB. Lookup tables are read with inline SELECT text, lists go through
''' SelectTableSP, and writes go through ExecuteSP, whose result is returned unchanged. Every method
''' branches on the shared global gDBType. The SqlServer branch builds SqlParameter arrays with @
''' names, while Insert, Update, Delete and CheckExist also have an Oracle branch with : names that
''' calls the same procedure names. Methods without an Oracle branch fall through and return their
''' type's default (Nothing, 0 or False) when gDBType is not SQLServer, and the class keeps no state
''' between calls.
''' </summary>
Public Class DanhSachDoiTuongHocPhi_DAL
    ''' <summary>
    ''' Reads every row and column of svDoiTuongHocPhi as inline SQL with no parameters. With any
    ''' other gDBType the function ends without a Return, so callers get Nothing and must check
    ''' before binding it.
    ''' </summary>
    Public Function Load_DanhMucDoiTuongHocPhi_List() As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svDoiTuongHocPhi")
            End If
        Catch ex As Exception
            ' Throw ex rethrows the caught exception object, so callers see the same exception
            ' type, but its stack trace restarts at this method; every method in this class ends
            ' with the same catch.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the svDoiTuongHocPhi lookup, but over svDoiTuong; SQL Server only, otherwise
    ''' Nothing.
    ''' </summary>
    Public Function Load_DanhMucDoiTuongChinhSach_List() As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                Return GarviLin.Machine.UDB.SelectTable("SELECT * FROM svDoiTuong")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' dsID_lop goes to the procedure as one string parameter, so any parsing of its content
    ''' happens inside sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Load_List, not here.
    ''' </summary>
    Public Function Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                ' Dim prm(2) sets the upper bound, so the array has exactly three slots (0, 1, 2),
                ' one per parameter; adding a parameter means raising that bound.
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@dsID_lop", dsID_lop)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Load_List", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
     ''' <summary>
     ''' Same as the dsID_lop list above, but it filters by dsID_dt and calls the _Nganh2 procedure;
     ''' SQL Server only.
     ''' </summary>
     Public Function Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_Nganh2_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_dt As String) As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@dsID_dt", dsID_dt)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachDoiTuongHocPhiChuaXacDinh_Nganh2_Load_List", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the same arguments as Load_DanhSachSinhVienChuaXacDinhDoiTuongHocPhi_List, but the
    ''' rows come from sp_svDanhSachDoiTuongHocPhi_Load_List.
    ''' </summary>
    Public Function Load_DanhSachDoiTuongHocPhi_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@dsID_lop", dsID_lop)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachDoiTuongHocPhi_Load_List", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The Nganh2 counterpart keyed by dsID_dt. Like the other list loaders it returns Nothing
    ''' unless gDBType is SQLServer.
    ''' </summary>
    Public Function Load_DanhSachDoiTuongHocPhi_Nganh2_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_dt As String) As DataTable
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@dsID_dt", dsID_dt)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachDoiTuongHocPhi_Nganh2_Load_List", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the source semester (Hoc_ky_old, Nam_hoc_old) and the target semester (Hoc_ky_new,
    ''' Nam_hoc_new) to one procedure, so the copy runs inside the database. The result is the
    ''' Integer ExecuteSP reports, or 0 when gDBType is not SQLServer.
    ''' </summary>
    Public Function Coppy_DanhSachDoiTuongHocPhi(ByVal Hoc_ky_old As Integer, ByVal Nam_hoc_old As String, ByVal Hoc_ky_new As Integer, ByVal Nam_hoc_new As String) As Integer
        Try
            If gDBType = emDBType.SQLServer Then
                ' There are four parameters, so the upper bound is 3: the old pair fills slots 0
                ' and 1, and the new pair fills slots 2 and 3.
                Dim prm(3) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@Hoc_ky_old", Hoc_ky_old)
                prm(1) = New SqlClient.SqlParameter("@Nam_hoc_old", Nam_hoc_old)
                prm(2) = New SqlClient.SqlParameter("@Hoc_ky_new", Hoc_ky_new)
                prm(3) = New SqlClient.SqlParameter("@Nam_hoc_new", Nam_hoc_new)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Copy", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' All five values come from obj, including the key fields ID_sv, Hoc_ky and Nam_hoc. Both
    ''' providers call the same procedure name and differ only in the parameter class and the @ or :
    ''' name prefix.
    ''' </summary>
    Public Function Insert_DanhSachDoiTuongHocPhi(ByVal obj As GarviLin.Entity.Entity.DanhSachDoiTuongHocPhi) As Integer
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(4) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                prm(3) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                prm(4) = New SqlClient.SqlParameter("@ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Insert", prm)
            Else
                ' Any gDBType other than SQLServer lands here, so this branch treats every other
                ' setting as Oracle.
                Dim prm(4) As OracleClient.OracleParameter
                prm(0) = New OracleClient.OracleParameter(":ID_sv", obj.ID_sv)
                prm(1) = New OracleClient.OracleParameter(":Hoc_ky", obj.Hoc_ky)
                prm(2) = New OracleClient.OracleParameter(":Nam_hoc", obj.Nam_hoc)
                prm(3) = New OracleClient.OracleParameter(":ID_lop", obj.ID_lop)
                prm(4) = New OracleClient.OracleParameter(":ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Insert", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The key that selects the row comes from the ID_sv, Hoc_ky and Nam_hoc arguments, not from
    ''' obj. From obj only ID_lop and ID_doi_tuong_hoc_phi are sent, so obj's own key fields are
    ''' ignored.
    ''' </summary>
    Public Function Update_DanhSachDoiTuongHocPhi(ByVal obj As GarviLin.Entity.Entity.DanhSachDoiTuongHocPhi, ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(4) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                prm(3) = New SqlClient.SqlParameter("@ID_lop", obj.ID_lop)
                prm(4) = New SqlClient.SqlParameter("@ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Update", prm)
            Else
                Dim prm(4) As OracleClient.OracleParameter
                prm(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
                prm(1) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
                prm(2) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
                prm(3) = New OracleClient.OracleParameter(":ID_lop", obj.ID_lop)
                prm(4) = New OracleClient.OracleParameter(":ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Update", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike Update_DanhSachDoiTuongHocPhi it sends four parameters and leaves out ID_lop, so only
    ''' ID_doi_tuong_hoc_phi is read from obj. It runs on SQL Server only and returns 0 otherwise.
    ''' </summary>
    Public Function Update_DanhSachDoiTuongHocPhi_Nganh2(ByVal obj As GarviLin.Entity.Entity.DanhSachDoiTuongHocPhi, ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(3) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                prm(3) = New SqlClient.SqlParameter("@ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Nganh2_Update", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the same three-part key (ID_sv, Hoc_ky, Nam_hoc) that Update and CheckExist use,
    ''' and returns ExecuteSP's Integer unchanged.
    ''' </summary>
    Public Function Delete_DanhSachDoiTuongHocPhi(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Delete", prm)
            Else
                Dim prm(2) As OracleClient.OracleParameter
                prm(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
                prm(1) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
                prm(2) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_svDanhSachDoiTuongHocPhi_Delete", prm)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The two providers decide existence differently: SQL Server reads a result set and counts its
    ''' rows, while Oracle reads one scalar and converts it.
    ''' </summary>
    Public Function CheckExist_DanhSachDoiTuongHocPhi(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Boolean
        Try
            If gDBType = emDBType.SQLServer Then
                Dim prm(2) As SqlClient.SqlParameter
                prm(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                prm(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                prm(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                Dim dt As DataTable
                dt = GarviLin.Machine.UDB.SelectTableSP("sp_svDanhSachDoiTuongHocPhi_CheckExist", prm)
                ' Any returned row gives True whatever its content, and an empty result gives
                ' False.
                If dt.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            Else
                Dim prm(2) As OracleClient.OracleParameter
                prm(0) = New OracleClient.OracleParameter(":ID_sv", ID_sv)
                prm(1) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
                prm(2) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
                ' CBool turns a numeric scalar into True when it is non-zero and False when it is
                ' zero, so the procedure must return a value that converts; for example, a count
                ' of 2 gives True.
                Return CBool(GarviLin.Machine.UDB.ExecuteScalar("sp_svDanhSachDoiTuongHocPhi_CheckExist", prm))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
