''' <summary>
''' A bonus study mark given to a student in a term.
''' </summary>
Public Class DiemThuongHocTap
    Inherits GarviLin.MarkCore.Entity.DanhSachSinhVien
#Region " Member Variables "
    ''' <summary>
    ''' Only Hoc_ky, Nam_hoc, Diem and Ly_do are declared here, and each is a plain stored value
    ''' starting at 0 or empty.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mDiem As Double = 0
    Private mLy_do As String = ""
#End Region

#Region " Properties "
    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky = Value
        End Set
    End Property
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    ''' <summary>
    ''' Diem is a Double with no bounds, so negative or fractional marks such as 0.25 are kept as
    ''' given, within Double precision.
    ''' </summary>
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
