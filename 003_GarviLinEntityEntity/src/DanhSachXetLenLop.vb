''' <summary>
''' A decision that moves a student to another class or ends the studies, with its details.
''' </summary>
Public Class DanhSachXetLenLop
#Region " Member Variables "
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mSo_qd As String = ""
    ''' <summary>
    ''' Ngay_qd starts as the Date default, midnight on 1 January of year 1, because Nothing
    ''' assigned to a Date gives that value.
    ''' </summary>
    Private mNgay_qd As Date = Nothing
    ''' <summary>
    ''' Loai_qd is a bare Integer; the class accepts any value and defines no named codes for it.
    ''' </summary>
    Private mLoai_qd As Integer = 0
    Private mLy_do As String = ""
    ''' <summary>
    ''' UserName is an ordinary settable field that stays empty unless a caller assigns it.
    ''' </summary>
    Private mUserName As String = ""
    ''' <summary>
    ''' ID_qd and So_qd are stored apart: So_qd is text and ID_qd is an Integer, and neither is
    ''' derived from the other.
    ''' </summary>
    Private mID_qd As Integer = 0
    Private mID_sv As Integer = 0
    ''' <summary>
    ''' ID_lop_cu and ID_lop_moi are set independently. Nothing stops them from being equal or
    ''' either from being 0, and changing ID_lop_moi never copies the old value into ID_lop_cu.
    ''' </summary>
    Private mID_lop_cu As Integer = 0
    Private mID_lop_moi As Integer = 0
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
    Public Property So_qd() As String
        Get
            Return mSo_qd
        End Get
        Set(ByVal Value As String)
            mSo_qd = Value
        End Set
    End Property
    Public Property Ngay_qd() As Date
        Get
            Return mNgay_qd
        End Get
        Set(ByVal Value As Date)
            mNgay_qd = Value
        End Set
    End Property
    Public Property Loai_qd() As Integer
        Get
            Return mLoai_qd
        End Get
        Set(ByVal Value As Integer)
            mLoai_qd = Value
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
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
    Public Property ID_qd() As Integer
        Get
            Return mID_qd
        End Get
        Set(ByVal Value As Integer)
            mID_qd = Value
        End Set
    End Property
    ''' <summary>
    ''' ID_sv defaults to 0, like every Integer field in this class.
    ''' </summary>
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_lop_cu() As Integer
        Get
            Return mID_lop_cu
        End Get
        Set(ByVal Value As Integer)
            mID_lop_cu = Value
        End Set
    End Property
    Public Property ID_lop_moi() As Integer
        Get
            Return mID_lop_moi
        End Get
        Set(ByVal Value As Integer)
            mID_lop_moi = Value
        End Set
    End Property
#End Region

End Class
