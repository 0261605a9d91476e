' Manages per-term boarding allowance records through sp_svDanhSachHuongTroCapNoiTru_* stored
' procedures. Each method builds a parameter array from its arguments or a
' DanhSachHuongTroCapNoiTru entity and passes it to UDB.ExecuteSP for writes or UDB.SelectTableSP
' for reads. Load_List, Check and Delete use @-prefixed SqlParameter names when gDBType is
' SQL_SERVER and :-prefixed OracleParameter names otherwise, calling the same procedure name
' either way. Copy, Insert and Update act only under SQL_SERVER. Records are keyed by student,
' term and school year, and caught exceptions are thrown again.
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Public Class DanhSachHuongTroCapNoiTru_DAL

    ''' <summary>
    ''' Passes an old term/year pair and a new one to the _Copy procedure, which decides what is
    ''' carried over. It returns the ExecuteSP integer, or 0 when gDBType is not SQL_SERVER.
    ''' </summary>
    Public Function Coppy_DanhSachHuongTroCapNoiTru(ByVal Hoc_ky_old As Integer, ByVal Nam_hoc_old As String, ByVal Hoc_ky_new As Integer, ByVal Nam_hoc_new As String) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky_old", Hoc_ky_old)
                params(1) = New SqlParameter("@Nam_hoc_old", Nam_hoc_old)
                params(2) = New SqlParameter("@Hoc_ky_new", Hoc_ky_new)
                params(3) = New SqlParameter("@Nam_hoc_new", Nam_hoc_new)
                Return UDB.ExecuteSP("sp_svDanhSachHuongTroCapNoiTru_Copy", params)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This method takes term, year, then classes, whereas the DanhSachHoTroSinhHoatPhi loaders
    ''' take the classes first, so callers must watch the argument order.
    ''' </summary>
    Public Function Load_DanhSachHuongTroCapNoiTru_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal dsID_lop As String) As DataTable
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(2) = New SqlParameter("@dsID_lop", dsID_lop)

                Return UDB.SelectTableSP("sp_svDanhSachHuongTroCapNoiTru_Load_List", params)

            Else
                ' The Oracle branch sends the same three values under :-prefixed names to the same
                ' procedure name. Both databases therefore need a procedure with that name and
                ' matching parameters.
                Dim params(2) As OracleParameter
                params(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                params(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                params(2) = New OracleParameter(":dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachHuongTroCapNoiTru_Load_List", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tests existence on student, term and year only; the allowance type and amounts in obj are
    ''' not sent. Both branches return True exactly when the _CheckExits procedure yields one or
    ''' more rows.
    ''' </summary>
    Public Function Check_DanhSachHuongTroCapNoiTru(ByVal obj As DanhSachHuongTroCapNoiTru) As Boolean
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDanhSachHuongTroCapNoiTru_CheckExits", params)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim params(2) As OracleParameter
                params(0) = New OracleParameter(":ID_sv", obj.ID_sv)
                params(1) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                params(2) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDanhSachHuongTroCapNoiTru_CheckExits", params)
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
    ''' <summary>
    ''' Sends thirteen entity fields, indices 0 to 12 of params(12). Totals such as
    ''' Tong_tien_huong_trong_ky are taken from obj as given and are not recomputed here, so the
    ''' caller must fill them consistently. It returns 0 without writing when gDBType is not
    ''' SQL_SERVER. Check_DanhSachHuongTroCapNoiTru tests the same student, term and year key
    ''' beforehand.
    ''' </summary>
    Public Function Insert_DanhSachHuongTroCapNoiTru(ByVal obj As DanhSachHuongTroCapNoiTru) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(12) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(2) = New SqlParameter("@ID_doi_tuong_tro_cap", obj.ID_doi_tuong_tro_cap)
                params(3) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(4) = New SqlParameter("@Muc_huong_tro_cap_thang", obj.Muc_huong_tro_cap_thang)
                params(5) = New SqlParameter("@Tong_so_thang_huong", obj.Tong_so_thang_huong)
                params(6) = New SqlParameter("@Tong_muc_huong_theo_khoa_hoc", obj.Tong_muc_huong_theo_khoa_hoc)
                params(7) = New SqlParameter("@So_tin_chi_huong_trong_ky", obj.So_tin_chi_huong_trong_ky)
                params(8) = New SqlParameter("@So_tin_chi_khoa_hoc", obj.So_tin_chi_khoa_hoc)
                params(9) = New SqlParameter("@So_tien_huong_theo_ky", obj.So_tien_huong_theo_ky)
                params(10) = New SqlParameter("@Ho_tro_do_dung_ca_nhan", obj.Ho_tro_do_dung_ca_nhan)
                params(11) = New SqlParameter("@Ho_tro_tien_di_lai", obj.Ho_tro_tien_di_lai)
                params(12) = New SqlParameter("@Tong_tien_huong_trong_ky", obj.Tong_tien_huong_trong_ky)

                Return UDB.ExecuteSP("sp_svDanhSachHuongTroCapNoiTru_Insert", params)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the same thirteen values as Insert plus ID_huong_tro_cap at index 13, fourteen slots
    ''' in all. The key is read from obj rather than taken as an argument, so obj.ID_huong_tro_cap
    ''' must be set before the call.
    ''' </summary>
    Public Function Update_DanhSachHuongTroCapNoiTru(ByVal obj As DanhSachHuongTroCapNoiTru) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(13) As SqlParameter
                params(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(2) = New SqlParameter("@ID_doi_tuong_tro_cap", obj.ID_doi_tuong_tro_cap)
                params(3) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(4) = New SqlParameter("@Muc_huong_tro_cap_thang", obj.Muc_huong_tro_cap_thang)
                params(5) = New SqlParameter("@Tong_so_thang_huong", obj.Tong_so_thang_huong)
                params(6) = New SqlParameter("@Tong_muc_huong_theo_khoa_hoc", obj.Tong_muc_huong_theo_khoa_hoc)
                params(7) = New SqlParameter("@So_tin_chi_huong_trong_ky", obj.So_tin_chi_huong_trong_ky)
                params(8) = New SqlParameter("@So_tin_chi_khoa_hoc", obj.So_tin_chi_khoa_hoc)
                params(9) = New SqlParameter("@So_tien_huong_theo_ky", obj.So_tien_huong_theo_ky)
                params(10) = New SqlParameter("@Ho_tro_do_dung_ca_nhan", obj.Ho_tro_do_dung_ca_nhan)
                params(11) = New SqlParameter("@Ho_tro_tien_di_lai", obj.Ho_tro_tien_di_lai)
                params(12) = New SqlParameter("@Tong_tien_huong_trong_ky", obj.Tong_tien_huong_trong_ky)
                params(13) = New SqlParameter("@ID_huong_tro_cap", obj.ID_huong_tro_cap)
                Return UDB.ExecuteSP("sp_svDanhSachHuongTroCapNoiTru_Update", params)

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Deletes by student, term and year in both branches, the same key that
    ''' Check_DanhSachHuongTroCapNoiTru tests.
    ''' </summary>
    Public Function Delete_DanhSachHuongTroCapNoiTru(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDanhSachHuongTroCapNoiTru_Delete", params)
            Else
                Dim params(2) As OracleParameter
                params(0) = New OracleParameter(":ID_sv", ID_sv)
                params(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                params(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDanhSachHuongTroCapNoiTru_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
