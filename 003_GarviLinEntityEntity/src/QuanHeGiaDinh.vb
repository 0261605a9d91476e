''' <summary>
''' Keeps one record as read/write properties over Dim fields, which are Private at class level, and
''' each property stores and returns its value with no validation. Integer fields default to 0,
''' String fields to an empty string, the Boolean to False, and the two Date fields, which have no
''' initializer, to Date.MinValue. The ID_ fields are plain numbers, and nothing here checks that
''' they match any other record.
''' </summary>
Public Class QuanHeGiaDinh
    Dim mID_quan_he_gia_dinh As Integer = 0
    Dim mID_can_bo As Integer = 0
    Dim mHo_ten_gia_dinh As String = ""
    ''' <summary>
    ''' Stored as a String, so any text is accepted, including partial or non-numeric values.
    ''' Callers that need a number must parse it; Integer.TryParse returns False for the default
    ''' empty string.
    ''' </summary>
    Dim mNam_sinh_gia_dinh As String = ""
    Dim mID_gioi_tinh_gia_dinh As Integer = 0
    Dim mID_quan_he As Integer = 0
    Dim mNghe_nghiep_gia_dinh As String = ""
    Dim mNoi_lam_viec_gia_dinh As String = ""
    Dim mNoi_o_hien_nay_gia_dinh As String = ""
    ''' <summary>
    ''' The Integer literal 0 is implicitly converted to Boolean, which gives False; any nonzero
    ''' Integer would give True.
    ''' </summary>
    Dim mLa_nguoi_phu_thuoc As Boolean = 0
    Dim mGhi_chu_gia_dinh As String = ""
    Dim mCreateUserName As String = ""
    Dim mModifyUserName As String = ""
    ''' <summary>
    ''' No initializer, so both Date fields start at Date.MinValue. A Date can never be Nothing, so
    ''' code that treats that value as not set has to compare explicitly.
    ''' </summary>
    Dim mCreateDate As Date
    Dim mModifyDate As Date
    Public Property ID_quan_he_gia_dinh() As Integer
        Get
            Return mID_quan_he_gia_dinh
        End Get
        Set(ByVal Value As Integer)
            mID_quan_he_gia_dinh = Value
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

    Public Property Ho_ten_gia_dinh() As String
        Get
            Return mHo_ten_gia_dinh
        End Get
        Set(ByVal Value As String)
            mHo_ten_gia_dinh = Value
        End Set
    End Property

    Public Property Nam_sinh_gia_dinh() As String
        Get
            Return mNam_sinh_gia_dinh
        End Get
        Set(ByVal Value As String)
            mNam_sinh_gia_dinh = Value
        End Set
    End Property

    Public Property ID_gioi_tinh_gia_dinh() As Integer
        Get
            Return mID_gioi_tinh_gia_dinh
        End Get
        Set(ByVal Value As Integer)
            mID_gioi_tinh_gia_dinh = Value
        End Set
    End Property

    Public Property ID_quan_he() As Integer
        Get
            Return mID_quan_he
        End Get
        Set(ByVal Value As Integer)
            mID_quan_he = Value
        End Set
    End Property

    Public Property Nghe_nghiep_gia_dinh() As String
        Get
            Return mNghe_nghiep_gia_dinh
        End Get
        Set(ByVal Value As String)
            mNghe_nghiep_gia_dinh = Value
        End Set
    End Property

    Public Property Noi_lam_viec_gia_dinh() As String
        Get
            Return mNoi_lam_viec_gia_dinh
        End Get
        Set(ByVal Value As String)
            mNoi_lam_viec_gia_dinh = Value
        End Set
    End Property

    Public Property Noi_o_hien_nay_gia_dinh() As String
        Get
            Return mNoi_o_hien_nay_gia_dinh
        End Get
        Set(ByVal Value As String)
            mNoi_o_hien_nay_gia_dinh = Value
        End Set
    End Property

    ''' <summary>
    ''' Only True or False can be returned; there is no third unset state, so a new instance reads
    ''' False.
    ''' </summary>
    Public Property La_nguoi_phu_thuoc() As Boolean
        Get
            Return mLa_nguoi_phu_thuoc
        End Get
        Set(ByVal Value As Boolean)
            mLa_nguoi_phu_thuoc = Value
        End Set
    End Property

    Public Property Ghi_chu_gia_dinh() As String
        Get
            Return mGhi_chu_gia_dinh
        End Get
        Set(ByVal Value As String)
            mGhi_chu_gia_dinh = Value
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
End Class
