' Wraps stored procedures for NhatKyDiemDanhLop records: list loads, a summary load, and insert,
' update, delete and an existence check. Each method builds a parameter array from its arguments
' or a NhatKyDiemDanhLop object. It passes that array, with a procedure name, to UDB.SelectTableSP
' for reads or UDB.ExecuteSP for writes. Most methods run only when gDBType selects SQL Server,
' and only the delete has a branch for other database types. CheckExist_NhatKyDiemDanhLop returns
' a value read from the ID_nhat_ky_diem_danh column, the same key that the update and delete
' methods take as their separate argument.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

''' <summary>
''' Holds no fields, so an instance keeps no state between calls; the only shared inputs are gDBType
''' and UDB, both defined outside this class.
''' </summary>
Public Class NhatKyDiemDanhLop_DAL
    Public Function NhatKyDiemDanhLop_Load(ByVal dsID_lops As String, Hoc_ky As Integer, Nam_hoc As String) As DataTable
        Try
            ' When gDBType is anything but 0, the If body is skipped and the function reaches End
            ' Function without a Return, so the caller receives Nothing.
            If gDBType = 0 Then
                Dim Parameters(2) As SqlParameter
                Parameters(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                Parameters(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Parameters(2) = New SqlParameter("@dsID_lops", dsID_lops)
                ' dsID_lops goes through as one string, unparsed here, so any list of IDs must
                ' already be in the form the procedure reads.
                Return UDB.SelectTableSP("sp_svNhatKyDiemDanhLop_Load", Parameters)
            End If
        Catch ex As Exception
            ' The catch only rethrows, so every database error still reaches the caller.
            Throw ex
        End Try
    End Function

    Public Function ChuongTrinhDaoTaoChiTietTheoLop_Load_List(ByVal ID_lop As Integer) As DataTable
        Try
            ' Same gate on gDBType = 0 as NhatKyDiemDanhLop_Load; ID_lop is the only value sent.
            If gDBType = 0 Then
                Dim Parameters(0) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_lop", ID_lop)
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietTheoLop_Load_List", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' load nhật ký điểm danh cho cơ sở
    Public Function NhatKyDiemDanhLop_Load_List() As DataTable
        Try
            ' No parameters and no gDBType check, so this call is made for every database type.
            Return UDB.SelectTableSP("sp_NhatKyDiemDanhLop_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function TongHop_DiemDanhCongGiangVien_Load_List(ByVal Tu_ngay As Date, ByVal Den_ngay As Date, ByVal Ca_hoc As Integer, ByVal dsID_lops As String) As DataTable
        ' Unlike the methods around it, this one has no gDBType check and always builds
        ' SqlParameter objects.
        Try
            Dim Parameters(3) As SqlParameter
            Parameters(0) = New SqlParameter("@Tu_ngay", Tu_ngay)
            Parameters(1) = New SqlParameter("@Den_ngay", Den_ngay)
            Parameters(2) = New SqlParameter("@Ca_hoc", Ca_hoc)
            ' The procedure parameter is named @dsID_lop, without the trailing s that
            ' NhatKyDiemDanhLop_Load sends, so this name must stay as the procedure declares it.
            Parameters(3) = New SqlParameter("@dsID_lop", dsID_lops)
            Return UDB.SelectTableSP("sp_svDiemDanhGiangVien_TongHop_Load_List", Parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns whatever UDB.ExecuteSP gives back for the insert procedure; for a non-SQL gDBType
    ''' nothing runs and the Integer result is 0.
    ''' </summary>
    Public Function Insert_NhatKyDiemDanhLop(ByVal obj As NhatKyDiemDanhLop) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                ' Dim Parameters(27) makes 28 slots, indexes 0 to 27; adding a field means raising
                ' this bound and filling the new index, otherwise the array keeps an unassigned
                ' slot.
                Dim Parameters(27) As SqlParameter
                Parameters(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                Parameters(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                Parameters(2) = New SqlParameter("@ID_lop", obj.ID_lop)
                Parameters(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                Parameters(4) = New SqlParameter("@ID_cb", obj.ID_cb)
                Parameters(5) = New SqlParameter("@Phong_hoc", obj.Phong_hoc)
                Parameters(6) = New SqlParameter("@Ngay_diem_danh", obj.Ngay_diem_danh)
                Parameters(7) = New SqlParameter("@Thu_diem_danh", obj.Thu_diem_danh)
                Parameters(8) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
                Parameters(9) = New SqlParameter("@Nhom_thu", obj.Nhom_thu)
                Parameters(10) = New SqlParameter("@Ten_lop_ghep", obj.Ten_lop_ghep)
                Parameters(11) = New SqlParameter("@Lop_ghep", obj.Lop_ghep)
                Parameters(12) = New SqlParameter("@Si_so_lop", obj.Si_so_lop)
                Parameters(13) = New SqlParameter("@Si_so_di_hoc", obj.Si_so_di_hoc)
                Parameters(14) = New SqlParameter("@Tong_so_tiet", obj.Tong_so_tiet)
                Parameters(15) = New SqlParameter("@So_tiet_day", obj.So_tiet_day)
                Parameters(16) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                Parameters(17) = New SqlParameter("@So_phut_that_thoat", obj.So_phut_that_thoat)
                Parameters(18) = New SqlParameter("@Khong_ghi_hinh", obj.Khong_ghi_hinh)
                Parameters(19) = New SqlParameter("@Khong_thoat_lop", obj.Khong_thoat_lop)
                Parameters(20) = New SqlParameter("@Nghi_hoc", obj.Nghi_hoc)
                Parameters(21) = New SqlParameter("@Hoc_bu", obj.Hoc_bu)
                Parameters(22) = New SqlParameter("@Khong_bat_cam", obj.Khong_bat_cam)
                ' Insert sends the Create stamps and, at the last index, ID_lop_tc; the update
                ' method sends Modify stamps instead and does not send ID_lop_tc.
                Parameters(23) = New SqlParameter("@CreateDate", obj.CreateDate)
                Parameters(24) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Parameters(25) = New SqlParameter("@Si_so_lop_dd", obj.Si_so_lop_dd)
                Parameters(26) = New SqlParameter("@Si_so_di_hoc_dd", obj.Si_so_di_hoc_dd)
                Parameters(27) = New SqlParameter("@ID_lop_tc", obj.ID_lop_tc)
                Return UDB.ExecuteSP("sp_svNhatKyDiemDanhLop_Insert", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The row key arrives as its own argument rather than from obj, so the key and the new values
    ''' are supplied independently by the caller.
    ''' </summary>
    Public Function Update_NhatKyDiemDanhLop(ByVal obj As NhatKyDiemDanhLop, ByVal ID_nhat_ky_diem_danh As Integer) As Integer
        Try
            If gDBType = DatabaseType.SQL Then
                ' Also 28 slots, but the set differs from insert: ID_nhat_ky_diem_danh takes the
                ' place of ID_lop_tc, and the Modify fields replace the Create fields.
                Dim Parameters(27) As SqlParameter
                Parameters(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                Parameters(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                Parameters(2) = New SqlParameter("@ID_lop", obj.ID_lop)
                Parameters(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                Parameters(4) = New SqlParameter("@ID_cb", obj.ID_cb)
                Parameters(5) = New SqlParameter("@Phong_hoc", obj.Phong_hoc)
                Parameters(6) = New SqlParameter("@Ngay_diem_danh", obj.Ngay_diem_danh)
                Parameters(7) = New SqlParameter("@Thu_diem_danh", obj.Thu_diem_danh)
                Parameters(8) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
                Parameters(9) = New SqlParameter("@Nhom_thu", obj.Nhom_thu)
                Parameters(10) = New SqlParameter("@Ten_lop_ghep", obj.Ten_lop_ghep)
                Parameters(11) = New SqlParameter("@Lop_ghep", obj.Lop_ghep)
                Parameters(12) = New SqlParameter("@Si_so_lop", obj.Si_so_lop)
                Parameters(13) = New SqlParameter("@Si_so_di_hoc", obj.Si_so_di_hoc)
                Parameters(14) = New SqlParameter("@Tong_so_tiet", obj.Tong_so_tiet)
                Parameters(15) = New SqlParameter("@So_tiet_day", obj.So_tiet_day)
                Parameters(16) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                Parameters(17) = New SqlParameter("@So_phut_that_thoat", obj.So_phut_that_thoat)
                Parameters(18) = New SqlParameter("@Khong_ghi_hinh", obj.Khong_ghi_hinh)
                Parameters(19) = New SqlParameter("@Khong_thoat_lop", obj.Khong_thoat_lop)
                Parameters(20) = New SqlParameter("@Nghi_hoc", obj.Nghi_hoc)
                Parameters(21) = New SqlParameter("@Hoc_bu", obj.Hoc_bu)
                Parameters(22) = New SqlParameter("@Khong_bat_cam", obj.Khong_bat_cam)
                Parameters(23) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                Parameters(24) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Parameters(25) = New SqlParameter("@ID_nhat_ky_diem_danh", ID_nhat_ky_diem_danh)
                Parameters(26) = New SqlParameter("@Si_so_lop_dd", obj.Si_so_lop_dd)
                Parameters(27) = New SqlParameter("@Si_so_di_hoc_dd", obj.Si_so_di_hoc_dd)
                Return UDB.ExecuteSP("sp_svNhatKyDiemDanhLop_Update", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_NhatKyDiemDanhLop(ByVal ID_nhat_ky_diem_danh As Integer) As Integer
        Try
            ' The only method in this class with an Else branch: any other gDBType sends an
            ' OracleParameter with a colon prefix to the same procedure name.
            If gDBType = DatabaseType.SQL Then
                Dim Parameters(0) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_nhat_ky_diem_danh", ID_nhat_ky_diem_danh)
                Return UDB.ExecuteSP("sp_svNhatKyDiemDanhLop_Delete", Parameters)
            Else
                Dim Parameters(0) As OracleParameter
                Parameters(0) = New OracleParameter(":ID_nhat_ky_diem_danh", ID_nhat_ky_diem_danh)
                Return UDB.ExecuteSP("sp_svNhatKyDiemDanhLop_Delete", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' nếu tồn tại thì trả về id_nhatkydiemdanh, nếu k thì trả về 0
    Public Function CheckExist_NhatKyDiemDanhLop(ByVal objNhatKy As NhatKyDiemDanhLop) As Integer
        Try
            ' For a non-SQL gDBType the function returns 0, the same value as "not found".
            If gDBType = DatabaseType.SQL Then
                Dim tbl As DataTable
                ' Eight fields of the entity are sent as the match keys; the other entity fields
                ' play no part in the check.
                Dim Parameters(7) As SqlParameter
                Parameters(0) = New SqlParameter("@ID_cb", objNhatKy.ID_cb)
                Parameters(1) = New SqlParameter("@ID_lop", objNhatKy.ID_lop)
                Parameters(2) = New SqlParameter("@ID_mon", objNhatKy.ID_mon)
                Parameters(3) = New SqlParameter("@Ngay_diem_danh", objNhatKy.Ngay_diem_danh)
                Parameters(4) = New SqlParameter("@Ca_hoc", objNhatKy.Ca_hoc)
                Parameters(5) = New SqlParameter("@Nhom_thu", objNhatKy.Nhom_thu)
                Parameters(6) = New SqlParameter("@Ten_lop_ghep", objNhatKy.Ten_lop_ghep)
                Parameters(7) = New SqlParameter("@ID_lop_tc", objNhatKy.ID_lop_tc)
                tbl = UDB.SelectTableSP("sp_svNhatKyDiemDanhLop_CheckExist", Parameters)
                ' Only the first row is read, and any further matching rows are ignored. CInt on a
                ' DBNull value throws, so that column must be non-null. Example: a first row with
                ' ID_nhat_ky_diem_danh 57 returns 57, and an empty table returns 0.
                If tbl.Rows.Count > 0 Then
                    Return CInt(tbl.Rows(0).Item("ID_nhat_ky_diem_danh"))
                Else
                    Return 0
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
