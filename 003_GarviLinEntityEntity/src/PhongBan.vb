''' <summary>
''' A department of the institution: its code, names, parent and contact details.
''' </summary>
Public Class PhongBan
#Region " Member Variables "
    ''' <summary>
    ''' ID_phong_ban_cha holds the parent's key. The class keeps no key of its own, so it cannot
    ''' check for a self-reference or a cycle; the value is stored as given.
    ''' </summary>
    Private mID_phong_ban_cha As Integer = 0
    ''' <summary>
    ''' ID_don_vi defaults to 0 and is stored without checks.
    ''' </summary>
    Private mID_don_vi As Integer = 0
    ''' <summary>
    ''' The code and the name strings start empty. They are not trimmed, validated or checked for
    ''' uniqueness, and their setters also accept Nothing.
    ''' </summary>
    Private mMa_phong_ban As String = ""
    Private mTen_phong_ban As String = ""
    Private mTen_phong_ban_viet_tat As String = ""
    ''' <summary>
    ''' Phone, fax and email are kept as free text with no format enforced. For example, an
    ''' Email_phong_ban without "@" is stored as given.
    ''' </summary>
    Private mSo_dien_thoai_phong_ban As String = ""
    Private mFax_phong_ban As String = ""
    Private mEmail_phong_ban As String = ""
    ''' <summary>
    ''' Ghi_chu_phong_ban is free text that starts empty and has no length limit in this class.
    ''' </summary>
    Private mGhi_chu_phong_ban As String = ""
    ''' <summary>
    ''' Hien_thi starts False, so a newly created PhongBan has this flag off until a caller sets it
    ''' to True.
    ''' </summary>
    Private mHien_thi As Boolean = False
#End Region

#Region " Properties "
    Public Property ID_phong_ban_cha() As Integer
        Get
            Return mID_phong_ban_cha
        End Get
        Set(ByVal Value As Integer)
            mID_phong_ban_cha = Value
        End Set
    End Property
    Public Property ID_don_vi() As Integer
        Get
            Return mID_don_vi
        End Get
        Set(ByVal Value As Integer)
            mID_don_vi = Value
        End Set
    End Property
    Public Property Ma_phong_ban() As String
        Get
            Return mMa_phong_ban
        End Get
        Set(ByVal Value As String)
            mMa_phong_ban = Value
        End Set
    End Property
    Public Property Ten_phong_ban() As String
        Get
            Return mTen_phong_ban
        End Get
        Set(ByVal Value As String)
            mTen_phong_ban = Value
        End Set
    End Property
    Public Property Ten_phong_ban_viet_tat() As String
        Get
            Return mTen_phong_ban_viet_tat
        End Get
        Set(ByVal Value As String)
            mTen_phong_ban_viet_tat = Value
        End Set
    End Property
    Public Property So_dien_thoai_phong_ban() As String
        Get
            Return mSo_dien_thoai_phong_ban
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai_phong_ban = Value
        End Set
    End Property
    Public Property Fax_phong_ban() As String
        Get
            Return mFax_phong_ban
        End Get
        Set(ByVal Value As String)
            mFax_phong_ban = Value
        End Set
    End Property
    Public Property Email_phong_ban() As String
        Get
            Return mEmail_phong_ban
        End Get
        Set(ByVal Value As String)
            mEmail_phong_ban = Value
        End Set
    End Property
    Public Property Ghi_chu_phong_ban() As String
        Get
            Return mGhi_chu_phong_ban
        End Get
        Set(ByVal Value As String)
            mGhi_chu_phong_ban = Value
        End Set
    End Property
    Public Property Hien_thi() As Boolean
        Get
            Return mHien_thi
        End Get
        Set(ByVal Value As Boolean)
            mHien_thi = Value
        End Set
    End Property
#End Region

End Class
