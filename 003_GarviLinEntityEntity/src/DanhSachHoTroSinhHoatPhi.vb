''' <summary>
''' A month of living-cost support paid to a student.
''' </summary>
Public Class DanhSachHoTroSinhHoatPhi
#Region " Member Variables "
    ''' <summary>
    ''' Every field starts at its type's default or an empty string, so a new instance reads as
    ''' ID_sv 0, Thang 0, amount 0 and Nhan_tien False until a caller sets them.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' Thang is a plain Integer with no range check, so 0, 13 or a negative value are all stored as
    ''' given.
    ''' </summary>
    Private mThang As Integer = 0
    Private mSo_tien_sinh_hoat_phi As Double = 0
    Private mNhan_tien As Boolean = False
    Private mNguoi_duyet As String = ""
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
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
    Public Property Thang() As Integer
        Get
            Return mThang
        End Get
        Set(ByVal Value As Integer)
            mThang = Value
        End Set
    End Property
    Public Property So_tien_sinh_hoat_phi() As Double
        Get
            Return mSo_tien_sinh_hoat_phi
        End Get
        Set(ByVal Value As Double)
            mSo_tien_sinh_hoat_phi = Value
        End Set
    End Property
    ''' <summary>
    ''' Nhan_tien is a flag the caller sets; nothing here ties it to the amount or to Nguoi_duyet.
    ''' </summary>
    Public Property Nhan_tien() As Boolean
        Get
            Return mNhan_tien
        End Get
        Set(ByVal Value As Boolean)
            mNhan_tien = Value
        End Set
    End Property
    ''' <summary>
    ''' Nguoi_duyet accepts Nothing as well as text, and after such a set the getter returns Nothing
    ''' rather than the initial empty string.
    ''' </summary>
    Public Property Nguoi_duyet() As String
        Get
            Return mNguoi_duyet
        End Get
        Set(ByVal Value As String)
            mNguoi_duyet = Value
        End Set
    End Property
#End Region

End Class
