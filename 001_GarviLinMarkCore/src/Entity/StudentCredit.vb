' Plain data holder for one student's record: integer IDs, nullable Double scores (several paired
' with a _lan_2 counterpart), counts, flags, descriptive strings and a list of
' DiemThanhPhanGiaoVien items. It has no methods or validation; every member is an
' auto-implemented property that callers set and read directly.
Imports System.Collections.Generic

Namespace Entity
Public Class StudentCredit
    Public Property ID_sv As Integer
    ''' <summary>
    ''' These IDs are nullable, so Nothing can mean unset, while ID_sv, ID_dv and ID_lop_tc are
    ''' plain Integers that read 0 when never assigned.
    ''' </summary>
    Public Property ID_dt As Integer?
    Public Property ID_mon As Integer?
    Public Property ID_lop As Integer?
    Public Property ID_dv As Integer
    Public Property idx_diem As Integer?
    Public Property idx_diem_thi As Integer?
    Public Property idx_diem_thuc_hanh As Integer?
    Public Property Edited As Boolean
    Public Property Thi_lai As Boolean
    Public Property Hoc_lai As Boolean
    Public Property ID_diem As Integer

    Public Property idx_diem_danh As Integer
    Public Property So_hoc_trinh_thuc_hanh As Integer
    Public Property So_hoc_trinh As Integer
    Public Property Mon_ly_thuyet_thuc_hanh As Boolean
    Public Property So_tiet As Integer

    Public Property Diem_thi As Double?
    Public Property Diem_thi_lan_2 As Double?
    Public Property Diem_thuc_hanh As Double?
    Public Property Diem_thuc_hanh_lan_2 As Double?

    Public Property TBCHP As Double?
    Public Property TBCHP_lan_2 As Double?

    Public Property TBCBP As Double?
    Public Property Ma_sv As String

    Public Property Ho_ten As String

    Public Property Ngay_sinh As Date?

    Public Property Gioi_tinh As String

    Public Property Ten_lop As String

    Public Property Ten_khoa As String

    Public Property Khoa_hoc As Integer?

    Public Property Ghi_chu As String
    Public Property Ghi_chu_khac As String

    Public Property ID_lop_tc As Integer

    Public Property SoTietNghi As Integer?

    Public Property SoTietNghiTH As Integer?

    ''' <summary>
    ''' Nullable Booleans here have three states, so Nothing stays distinct from an explicit False.
    ''' </summary>
    Public Property Khong_thi_lan As Boolean?

    Public Property Thieu_bai_thuc_hanh As Boolean?

    Public Property Lock As Boolean
    Public Property LockDiemThi As Boolean

    ''' <summary>
    ''' The auto-property initialiser creates an empty list for each instance, so Diems starts
    ''' non-Nothing and callers can add items without creating it first.
    ''' </summary>
    Public Property Diems As New List(Of DiemThanhPhanGiaoVien)

    Public Property Diem_so As Double?
    Public Property Diem_chu As String
    Public Property Ly_do_hoc_lai As String
    Public Property Ngay_thang As String
    Public Property Kiem_tra As Integer?
    Public Property Chuyen_nganh As String
    Public Property ID_he As Integer
    Public Property Hoc_ky As Integer?
    Public Property Nam_hoc As String
    Public Property Khong_du_dieu_kien_thi As String

End Class
End Namespace
