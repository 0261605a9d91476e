' Holds two strings and three flags, the last nullable; there is no logic.
Namespace Entity
Public Class DiemKyHieuModel
    Public Property Ky_hieu As String
    Public Property Ten_ky_hieu As String
    Public Property Hoc_lai As Boolean
    Public Property Co_ly_do As Boolean
    Public Property Khong_tinh_diem_thanh_phan As Boolean?
End Class
End Namespace
