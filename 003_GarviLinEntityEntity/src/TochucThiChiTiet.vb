''' <summary>
''' A student's place in an exam sitting: room, number, code and envelope.
''' </summary>
Public Class TochucThiChiTiet
#Region " Member Variables "
    ''' <summary>
    ''' ID_thi has the same name and Integer type as in ToChucThiPhucKhao, but nothing in either
    ''' class links one object to the other, so filling and matching them lies with the callers.
    ''' </summary>
    Private mID_thi As Integer = 0
    Private mID_lop_tc As Integer = 0
    Private mID_sv As Integer = 0
    Private mID_phong_thi As Integer = 0
    ''' <summary>
    ''' So_bao_danh and So_phach are held as text, so any characters or leading zeros stay exactly
    ''' as set, and no numeric ordering applies to them.
    ''' </summary>
    Private mSo_bao_danh As String = ""
    Private mSo_phach As String = ""
    ''' <summary>
    ''' Tui_so is an Integer while So_phach is text, and the class stores both without relating
    ''' them.
    ''' </summary>
    Private mTui_so As Integer = 0
    Private mGhi_chu_thi As String = ""
    ''' <summary>
    ''' OrderBy is only stored and is never used for sorting in this class; every object starts at
    ''' 0, so objects left unset all tie.
    ''' </summary>
    Private mOrderBy As Integer = 0
    Private mKy_hieu_thi As String = ""
    ''' <summary>
    ''' Hoc_ky_thi and Nam_hoc_thi use the same types as Hoc_ky (Integer) and Nam_hoc (String) in
    ''' TochucThi, but this class holds its own values and nothing keeps them in step with a
    ''' TochucThi object.
    ''' </summary>
    Private mHoc_ky_thi As Integer = 0
    Private mNam_hoc_thi As String = ""
    ''' <summary>
    ''' Like OrderBy, STT_ds_thi defaults to 0, and this class neither checks it for duplicates nor
    ''' uses it for ordering.
    ''' </summary>
    Private mSTT_ds_thi As Integer = 0
    ''' <summary>
    ''' Starts as the empty string, and the setter accepts Nothing as well.
    ''' </summary>
    Private mGhi_chu_danh_phach As String = ""
#End Region

#Region " Properties "
    Public Property ID_thi() As Integer
        Get
            Return mID_thi
        End Get
        Set(ByVal Value As Integer)
            mID_thi = Value
        End Set
    End Property
    Public Property ID_lop_tc() As Integer
        Get
            Return mID_lop_tc
        End Get
        Set(ByVal Value As Integer)
            mID_lop_tc = Value
        End Set
    End Property
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_phong_thi() As Integer
        Get
            Return mID_phong_thi
        End Get
        Set(ByVal Value As Integer)
            mID_phong_thi = Value
        End Set
    End Property
    Public Property So_bao_danh() As String
        Get
            Return mSo_bao_danh
        End Get
        Set(ByVal Value As String)
            mSo_bao_danh = Value
        End Set
    End Property
    Public Property So_phach() As String
        Get
            Return mSo_phach
        End Get
        Set(ByVal Value As String)
            mSo_phach = Value
        End Set
    End Property
    Public Property Tui_so() As Integer
        Get
            Return mTui_so
        End Get
        Set(ByVal Value As Integer)
            mTui_so = Value
        End Set
    End Property
    Public Property Ghi_chu_thi() As String
        Get
            Return mGhi_chu_thi
        End Get
        Set(ByVal Value As String)
            mGhi_chu_thi = Value
        End Set
    End Property
    Public Property OrderBy() As Integer
        Get
            Return mOrderBy
        End Get
        Set(ByVal Value As Integer)
            mOrderBy = Value
        End Set
    End Property
    Public Property Ky_hieu_thi() As String
        Get
            Return mKy_hieu_thi
        End Get
        Set(ByVal Value As String)
            mKy_hieu_thi = Value
        End Set
    End Property
    Public Property Hoc_ky_thi() As Integer
        Get
            Return mHoc_ky_thi
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky_thi = Value
        End Set
    End Property
    Public Property Nam_hoc_thi() As String
        Get
            Return mNam_hoc_thi
        End Get
        Set(ByVal Value As String)
            mNam_hoc_thi = Value
        End Set
    End Property
    Public Property STT_ds_thi() As Integer
        Get
            Return mSTT_ds_thi
        End Get
        Set(ByVal Value As Integer)
            mSTT_ds_thi = Value
        End Set
    End Property
    Public Property Ghi_chu_danh_phach() As String
        Get
            Return mGhi_chu_danh_phach
        End Get
        Set(ByVal Value As String)
            mGhi_chu_danh_phach = Value
        End Set
    End Property
#End Region

End Class
