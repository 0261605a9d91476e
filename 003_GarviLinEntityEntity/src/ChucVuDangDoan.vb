''' <summary>
''' Holds one record: its own identifier, an ID_can_bo link, a date range, a flag, a text field, an
''' ID_chuc_vu_dang link and a note, plus creation and modification user names and dates. Each
''' property is a direct pass-through to one private field, with no validation and no link between
''' fields. The caller alone keeps the dates and identifiers consistent, and a new instance starts
''' with zeros, empty strings, False and Date.MinValue.
''' </summary>
Public Class ChucVuDangDoan

#Region " Member Variables "
    Private mID_chuc_vu_dang_doan As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mTu_ngay_dang_doan As Date
    Private mDen_ngay_dang_doan As Date
    ''' <summary>
    ''' Starts False through conversion of the literal 0; being Boolean, it can only tell two cases
    ''' apart.
    ''' </summary>
    Private mLoai_dam_nhiem_dang_doan As Boolean = 0
    Private mCo_quan_don_vi_dang_doan As String = ""
    ''' <summary>
    ''' Same name and type as ChucVuDang.ID_chuc_vu_dang, but nothing here looks up or checks a
    ''' matching instance; any integer is stored.
    ''' </summary>
    Private mID_chuc_vu_dang As Integer = 0
    Private mGhi_chu_dang_doan As String = ""


    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date

#End Region

#Region " Properties "


    Public Property ID_chuc_vu_dang_doan() As Integer
        Get
            Return mID_chuc_vu_dang_doan
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu_dang_doan = Value
        End Set
    End Property


    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property


    Public Property Tu_ngay_dang_doan() As Date
        Get
            Return mTu_ngay_dang_doan
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_dang_doan = Value
        End Set
    End Property


    ''' <summary>
    ''' Reads as Date.MinValue until assigned; no comparison with Tu_ngay_dang_doan is made.
    ''' </summary>
    Public Property Den_ngay_dang_doan() As Date
        Get
            Return mDen_ngay_dang_doan
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_dang_doan = Value
        End Set
    End Property


    Public Property Loai_dam_nhiem_dang_doan() As Boolean
        Get
            Return mLoai_dam_nhiem_dang_doan
        End Get
        Set(ByVal Value As Boolean)
            mLoai_dam_nhiem_dang_doan = Value
        End Set
    End Property


    ''' <summary>
    ''' Free text with no length limit or trimming; Nothing replaces the empty-string default if
    ''' assigned.
    ''' </summary>
    Public Property Co_quan_don_vi_dang_doan() As String
        Get
            Return mCo_quan_don_vi_dang_doan
        End Get
        Set(ByVal Value As String)
            mCo_quan_don_vi_dang_doan = Value
        End Set
    End Property


    Public Property ID_chuc_vu_dang() As Integer
        Get
            Return mID_chuc_vu_dang
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu_dang = Value
        End Set
    End Property


    Public Property Ghi_chu_dang_doan() As String
        Get
            Return mGhi_chu_dang_doan
        End Get
        Set(ByVal Value As String)
            mGhi_chu_dang_doan = Value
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
    ''' Not set on construction; callers must assign the creation and modification dates and user
    ''' names themselves.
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
