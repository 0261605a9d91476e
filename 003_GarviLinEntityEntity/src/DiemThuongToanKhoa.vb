''' <summary>
''' A bonus mark given to a student for the whole course.
''' </summary>
Public Class DiemThuongToanKhoa
    Inherits GarviLin.MarkCore.Entity.DanhSachSinhVien
#Region " Member Variables "
    Private mDiem As Double = 0
    Private mLy_do As String = ""
#End Region

#Region " Properties "
    Public Property Diem() As Double
        Get
            Return mDiem
        End Get
        Set(ByVal Value As Double)
            mDiem = Value
        End Set
    End Property
    Public Property Ly_do() As String
        Get
            Return mLy_do
        End Get
        Set(ByVal Value As String)
            mLy_do = Value
        End Set
    End Property
#End Region

End Class
