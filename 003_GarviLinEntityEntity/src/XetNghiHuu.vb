''' <summary>
''' Holds one record as read/write properties over private fields: Integer keys and links, separate
''' year, month and round numbers, an age, two dates, text values and four audit values. Each setter
''' stores its value unchanged, and no property computes or checks another. For example, the age and
''' the expected date are not derived from each other. Unassigned values keep 0, an empty string, or
''' Date.MinValue.
''' </summary>
Public Class XetNghiHuu
    Private mID_xet_nghi_huu As Integer = 0
    Public Property ID_xet_nghi_huu() As Integer
        Get
            Return mID_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mID_xet_nghi_huu = value
        End Set
    End Property

    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    ''' <summary>
    ''' Year and month are separate Integers defaulting to 0. Nothing keeps the month within 1 to
    ''' 12, so 13 is stored as given.
    ''' </summary>
    Private mNam_xet_nghi_huu As Integer = 0
    Public Property Nam_xet_nghi_huu() As Integer
        Get
            Return mNam_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mNam_xet_nghi_huu = value
        End Set
    End Property

    Private mThang_xet_nghi_huu As Integer = 0
    Public Property Thang_xet_nghi_huu() As Integer
        Get
            Return mThang_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mThang_xet_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer round number, 0 until set. Duplicates across records are not checked here.
    ''' </summary>
    Private mDot_xet_nghi_huu As Integer = 0
    Public Property Dot_xet_nghi_huu() As Integer
        Get
            Return mDot_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mDot_xet_nghi_huu = value
        End Set
    End Property

    Private mLy_do_xet_nghi_huu As String = ""
    Public Property Ly_do_xet_nghi_huu() As String
        Get
            Return mLy_do_xet_nghi_huu
        End Get
        Set(ByVal value As String)
            mLy_do_xet_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of Ngay_du_kien_nghi_huu. Changing one leaves the other as it was.
    ''' </summary>
    Private mTuoi_xet_nghi_huu As Integer = 0
    Public Property Tuoi_xet_nghi_huu() As Integer
        Get
            Return mTuoi_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mTuoi_xet_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Both dates in this class read as Date.MinValue until set, and no order between them is
    ''' enforced.
    ''' </summary>
    Private mNgay_du_kien_nghi_huu As Date
    Public Property Ngay_du_kien_nghi_huu() As Date
        Get
            Return mNgay_du_kien_nghi_huu
        End Get
        Set(ByVal value As Date)
            mNgay_du_kien_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Integer links by value only, each 0 until assigned.
    ''' </summary>
    Private mID_phong_ban_xet_nghi_huu As Integer = 0
    Public Property ID_phong_ban_xet_nghi_huu() As Integer
        Get
            Return mID_phong_ban_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mID_phong_ban_xet_nghi_huu = value
        End Set
    End Property

    Private mNgay_xet_nghi_huu As Date
    Public Property Ngay_xet_nghi_huu() As Date
        Get
            Return mNgay_xet_nghi_huu
        End Get
        Set(ByVal value As Date)
            mNgay_xet_nghi_huu = value
        End Set
    End Property

    Private mID_chuc_vu_truoc_khi_xet_nghi_huu As Integer = 0
    Public Property ID_chuc_vu_truoc_khi_xet_nghi_huu() As Integer
        Get
            Return mID_chuc_vu_truoc_khi_xet_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mID_chuc_vu_truoc_khi_xet_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a String while the neighbouring year and age fields are Integers. Numeric comparison
    ''' needs parsing first, since as strings "9" compares greater than "30".
    ''' </summary>
    Private mSo_nam_dong_BHXH As String = ""
    Public Property So_nam_dong_BHXH() As String
        Get
            Return mSo_nam_dong_BHXH
        End Get
        Set(ByVal value As String)
            mSo_nam_dong_BHXH = value
        End Set
    End Property

    ''' <summary>
    ''' The audit values are plain fields that nothing here stamps. They stay "" and Date.MinValue
    ''' until a caller assigns them.
    ''' </summary>
    Private mCreateUserName As String = ""
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Private mModifyUserName As String = ""
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Private mCreateDate As Date
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    Private mModifyDate As Date
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

End Class
