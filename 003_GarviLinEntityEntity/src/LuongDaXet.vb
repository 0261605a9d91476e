''' <summary>
''' Extends QuyetDinh with a set of paired values. Most properties come in _cu and _moi forms with
''' matching types: Bac_luong, He_so_luong, Phan_tram_huong_luong, So_tien_luong and
''' Ngay_huong_luong. Phan_tram_vuot_khung_moi and Ngay_xet_len_luong_moi have no _cu partner.
''' Nam_xet, Thang_xet and Dot_xet are separate Integers. Every property simply stores or returns
''' its field, so nothing here copies a _moi value into a _cu value or into a Luong instance.
''' Callers must do that and convert the types, since several Integers here are Doubles in Luong and
''' LuongQuaTrinh.
''' </summary>
Public Class LuongDaXet
    Inherits QuyetDinh
    ''' <summary>
    ''' Integer keys start at 0, and nothing checks that ID_can_bo and ID_ngach_luong agree with any
    ''' other object.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    Private mID_ngach_luong As Integer = 0
    Private mBac_luong_cu As Integer = 0
    Private mHe_so_luong_cu As Double = 0
    ''' <summary>
    ''' Integer, while Luong.Phan_tram_huong_luong is Double. Storing 82.5 here via CInt gives 82,
    ''' and 83.5 gives 84, because of round-half-to-even.
    ''' </summary>
    Private mPhan_tram_huong_luong_cu As Integer = 0
    ''' <summary>
    ''' Integer, while LuongQuaTrinh.So_tien_luong_qua_trinh is Double, so copying from there loses
    ''' the fraction and can overflow above 2,147,483,647.
    ''' </summary>
    Private mSo_tien_luong_cu As Integer = 0
    Private mNgay_huong_luong_cu As Date = Nothing
    Private mBac_luong_moi As Integer = 0
    Private mHe_so_luong_moi As Double = 0
    Private mPhan_tram_huong_luong_moi As Integer = 0
    Private mSo_tien_luong_moi As Integer = 0
    ''' <summary>
    ''' Not compared with Ngay_huong_luong_cu; a _moi date earlier than the _cu date is stored as
    ''' given.
    ''' </summary>
    Private mNgay_huong_luong_moi As Date = Nothing
    Private mNgay_xet_len_luong_moi As Date = Nothing
    ''' <summary>
    ''' Has no _cu counterpart, so the value before the change is not kept in this class.
    ''' </summary>
    Private mPhan_tram_vuot_khung_moi As Integer = 0

    Private mLy_do_len_luong As String = ""

    ''' <summary>
    ''' Nam_xet, Thang_xet and Dot_xet take any Integer; Thang_xet = 13 or 0 is accepted, since no
    ''' range is enforced.
    ''' </summary>
    Private mNam_xet As Integer = 0
    Private mThang_xet As Integer = 0
    Private mDot_xet As Integer = 0
    Private mGhi_chu_len_luong As String = ""
    ''' <summary>
    ''' Declared among the review fields, yet its property is the first one in the class.
    ''' </summary>
    Private mID_quyet_dinh As Integer = 0

    ''' <summary>
    ''' Set only by callers; no member of this class writes these audit values.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date = Nothing
    Private mModifyDate As Date = Nothing


    ''' <summary>
    ''' Properties are declared in a different order from their fields, so use the names rather than
    ''' position to pair them.
    ''' </summary>
    Public Property ID_quyet_dinh() As Integer
        Get
            Return mID_quyet_dinh
        End Get
        Set(ByVal value As Integer)
            mID_quyet_dinh = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Date.MinValue until set, because the field was initialized to Nothing.
    ''' </summary>
    Public Property Ngay_xet_len_luong_moi() As Date
        Get
            Return mNgay_xet_len_luong_moi
        End Get
        Set(ByVal value As Date)
            mNgay_xet_len_luong_moi = value
        End Set
    End Property

    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Public Property ID_ngach_luong() As Integer
        Get
            Return mID_ngach_luong
        End Get
        Set(ByVal value As Integer)
            mID_ngach_luong = value
        End Set
    End Property

    Public Property Bac_luong_cu() As Integer
        Get
            Return mBac_luong_cu
        End Get
        Set(ByVal value As Integer)
            mBac_luong_cu = value
        End Set
    End Property

    Public Property He_so_luong_cu() As Double
        Get
            Return mHe_so_luong_cu
        End Get
        Set(ByVal value As Double)
            mHe_so_luong_cu = value
        End Set
    End Property

    Public Property Phan_tram_huong_luong_cu() As Integer
        Get
            Return mPhan_tram_huong_luong_cu
        End Get
        Set(ByVal value As Integer)
            mPhan_tram_huong_luong_cu = value
        End Set
    End Property

    Public Property So_tien_luong_cu() As Integer
        Get
            Return mSo_tien_luong_cu
        End Get
        Set(ByVal value As Integer)
            mSo_tien_luong_cu = value
        End Set
    End Property

    Public Property Ngay_huong_luong_cu() As Date
        Get
            Return mNgay_huong_luong_cu
        End Get
        Set(ByVal value As Date)
            mNgay_huong_luong_cu = value
        End Set
    End Property

    Public Property Bac_luong_moi() As Integer
        Get
            Return mBac_luong_moi
        End Get
        Set(ByVal value As Integer)
            mBac_luong_moi = value
        End Set
    End Property

    Public Property He_so_luong_moi() As Double
        Get
            Return mHe_so_luong_moi
        End Get
        Set(ByVal value As Double)
            mHe_so_luong_moi = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not alter So_tien_luong_moi; the amount is stored independently and is
    ''' never recomputed from the percentage.
    ''' </summary>
    Public Property Phan_tram_huong_luong_moi() As Integer
        Get
            Return mPhan_tram_huong_luong_moi
        End Get
        Set(ByVal value As Integer)
            mPhan_tram_huong_luong_moi = value
        End Set
    End Property

    Public Property So_tien_luong_moi() As Integer
        Get
            Return mSo_tien_luong_moi
        End Get
        Set(ByVal value As Integer)
            mSo_tien_luong_moi = value
        End Set
    End Property

    Public Property Ngay_huong_luong_moi() As Date
        Get
            Return mNgay_huong_luong_moi
        End Get
        Set(ByVal value As Date)
            mNgay_huong_luong_moi = value
        End Set
    End Property

    Public Property Ly_do_len_luong() As String
        Get
            Return mLy_do_len_luong
        End Get
        Set(ByVal value As String)
            mLy_do_len_luong = value
        End Set
    End Property

    Public Property Nam_xet() As Integer
        Get
            Return mNam_xet
        End Get
        Set(ByVal value As Integer)
            mNam_xet = value
        End Set
    End Property

    Public Property Thang_xet() As Integer
        Get
            Return mThang_xet
        End Get
        Set(ByVal value As Integer)
            mThang_xet = value
        End Set
    End Property

    Public Property Dot_xet() As Integer
        Get
            Return mDot_xet
        End Get
        Set(ByVal value As Integer)
            mDot_xet = value
        End Set
    End Property

    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

    Public Property Ghi_chu_len_luong() As String
        Get
            Return mGhi_chu_len_luong
        End Get
        Set(ByVal value As String)
            mGhi_chu_len_luong = value
        End Set
    End Property

    ''' <summary>
    ''' Integer like Luong.Phan_tram_vuot_khung, so values copy between them without conversion,
    ''' unlike the Double in LuongQuaTrinh.
    ''' </summary>
    Public Property Phan_tram_vuot_khung_moi() As Integer
        Get
            Return mPhan_tram_vuot_khung_moi
        End Get
        Set(ByVal value As Integer)
            mPhan_tram_vuot_khung_moi = value
        End Set
    End Property
End Class
