' Holds an ID, a name, a nullable score, two Double ratios and an integer group; no logic.
Namespace Entity
Public Class DiemThanhPhanGiaoVien
    Public Property ID_Diem As Integer

    Public Property Ten_Diem As String

    Public Property Diem As Double? 'Điểm là Double
    Public Property Ty_le As Double 'tỷ lệ here
    Public Property Ty_le_nhom As Double
    Public Property Nhom_thanh_phan As Integer

End Class
End Namespace
