Namespace Entity
    ''' <summary>
    ''' Response extending ResponseBase that carries StudentCredit, DiemThanhPhanGiaoVien and
    ''' DiemKyHieuModel lists, plus a class object and a flag.
    ''' </summary>
    Public Class ResponseStudentsCreditList
        Inherits ResponseBase

        ''' <summary>
        ''' These lists start empty rather than Nothing.
        ''' </summary>
        Public Property Data As New List(Of StudentCredit)
        Public Property DiemThanhPhans As New List(Of DiemThanhPhanGiaoVien)
        Public Property KyHieus As New List(Of DiemKyHieuModel)
        ''' <summary>
        ''' Brackets let the type named Class be used, and Lop also starts as an instance rather
        ''' than Nothing.
        ''' </summary>
        Public Property Lop As New [Class]
        ''' <summary>
        ''' Defaults to False when never set.
        ''' </summary>
        Public Property MonLyThuyetThucHanh As Boolean

    End Class
End Namespace
