''' <summary>
''' Extends HoSoChinh with a record made of an identifier, a date range, an integer link in
''' ID_quoc_gia_cong_tac_NN, four text fields and four creation and modification values. All members
''' are plain read/write properties over private fields, so assigning one never changes another and
''' nothing is validated or normalised. A new instance starts with zero identifiers, empty strings
''' and Date.MinValue dates, and these come back unchanged until a caller overwrites them.
''' </summary>
Public Class CongTacNuocNgoai
    Inherits HoSoChinh
#Region " Member Variables "
    Private mID_cong_tac_NN As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mTu_ngay_cong_tac_NN As Date
    Private mDen_ngay_cong_tac_NN As Date
    ''' <summary>
    ''' Only the integer is kept; nothing here resolves it, and 0 is both the default and a storable
    ''' value.
    ''' </summary>
    Private mID_quoc_gia_cong_tac_NN As Integer = 0
    Private mLy_do_cong_tac_NN As String = ""
    Private mCo_quan_quyet_dinh_cong_tac_NN As String = ""
    Private mNguon_kinh_phi_cong_tac_NN As String = ""
    Private mGhi_chu_cong_tac_NN As String = ""

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date

#End Region

#Region " Properties "

    Public Property ID_cong_tac_NN() As Integer
        Get
            Return mID_cong_tac_NN
        End Get
        Set(ByVal Value As Integer)
            mID_cong_tac_NN = Value
        End Set
    End Property
    Public Property Tu_ngay_cong_tac_NN() As Date
        Get
            Return mTu_ngay_cong_tac_NN
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_cong_tac_NN = Value
        End Set
    End Property
    ''' <summary>
    ''' May precede Tu_ngay_cong_tac_NN; the setter stores any Date without comparing it.
    ''' </summary>
    Public Property Den_ngay_cong_tac_NN() As Date
        Get
            Return mDen_ngay_cong_tac_NN
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_cong_tac_NN = Value
        End Set
    End Property
    Public Property ID_quoc_gia_cong_tac_NN() As Integer
        Get
            Return mID_quoc_gia_cong_tac_NN
        End Get
        Set(ByVal Value As Integer)
            mID_quoc_gia_cong_tac_NN = Value
        End Set
    End Property
    Public Property Ly_do_cong_tac_NN() As String
        Get
            Return mLy_do_cong_tac_NN
        End Get
        Set(ByVal Value As String)
            mLy_do_cong_tac_NN = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no length limit or trimming at this level; whitespace and Nothing are stored
    ''' as given.
    ''' </summary>
    Public Property Co_quan_quyet_dinh_cong_tac_NN() As String
        Get
            Return mCo_quan_quyet_dinh_cong_tac_NN
        End Get
        Set(ByVal Value As String)
            mCo_quan_quyet_dinh_cong_tac_NN = Value
        End Set

    End Property
    Public Property Nguon_kinh_phi_cong_tac_NN() As String
        Get
            Return mNguon_kinh_phi_cong_tac_NN
        End Get
        Set(ByVal Value As String)
            mNguon_kinh_phi_cong_tac_NN = Value
        End Set

    End Property
    Public Property Ghi_chu_cong_tac_NN() As String
        Get
            Return mGhi_chu_cong_tac_NN
        End Get
        Set(ByVal Value As String)
            mGhi_chu_cong_tac_NN = Value
        End Set
    End Property
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    ''' <summary>
    ''' Not filled in automatically; CreateDate remains Date.MinValue until code sets it, and the
    ''' same holds for ModifyDate.
    ''' </summary>
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property

    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
#End Region


End Class
