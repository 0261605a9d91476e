' Holds one record's values as auto-implemented properties with no behaviour; the square brackets
' let the keyword Class serve as a type name, and RequestStudentsCreditList carries an instance as
' ClassData.
Imports System
Namespace Entity
Public Class [Class]
    Public Property Hoc_ky() As Integer
    Public Property Nam_hoc() As String
    ''' <summary>
    ''' Nullable, so an unset value stays Nothing instead of defaulting to 0 the way ID_mon or
    ''' Hoc_ky do.
    ''' </summary>
    Public Property Dot As Integer?
    Public Property ID_mon() As Integer
    Public Property Ky_hieu() As String
    Public Property Ten_mon() As String
    Public Property ID_lop() As Integer
    Public Property Ten_lop() As String
    Public Property So_sv() As Integer?
    Public Property Loai_lop() As Integer
    Public Property Ten_loai_lop() As String
    Public Property Tong_so_tiet() As Integer?
    Public Property Ly_thuyet() As Integer?
    Public Property Thuc_hanh() As Integer?
    Public Property So_tin_chi() As Single?
    Public Property Can_bo_giang_day() As String
    Public Property ID_lop_tc() As Integer
    Public Property Diem_danh_theo_tiet() As Boolean
    Public Property Ten_khoa() As String
    Public Property Kiem_tra() As Integer?
    Public Property Lan_hoc() As Integer?
End Class
End Namespace
