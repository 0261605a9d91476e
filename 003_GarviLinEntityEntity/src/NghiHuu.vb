''' <summary>
''' Holds a single record's values in private fields, each with a pass-through property and no
''' validation. Year, month and batch use different types: Nam_nghi_huu and So_nam_dong_BHXH are
''' Strings, while Thang_nghi_huu and Dot_nghi_huu are Integers. Ngay_nghi_huu is a separate Date
''' that nothing keeps consistent with them. The three ID fields start at 0 and are stored without
''' checks.
''' </summary>
Public Class NghiHuu
    Private mID_can_bo As Integer = 0
    Private mID_quyet_dinh_nghi_huu As Integer = 0
    ''' <summary>
    ''' A String, so comparisons are by text: "999" sorts after "1000", and "" is accepted. A caller
    ''' needing a number must parse it, and parsing "" throws.
    ''' </summary>
    Private mNam_nghi_huu As String = ""
    ''' <summary>
    ''' An Integer with no 1 to 12 range check, and not derived from Ngay_nghi_huu.
    ''' </summary>
    Private mThang_nghi_huu As Integer = 0
    Private mDot_nghi_huu As Integer = 0
    ''' <summary>
    ''' No initializer, so this is Date.MinValue until set; it is not compared with Nam_nghi_huu or
    ''' Thang_nghi_huu.
    ''' </summary>
    Private mNgay_nghi_huu As Date
    Private mID_phong_ban_nghi_huu As Integer = 0
    Private mID_chuc_vu_truoc_khi_huu As Integer = 0
    Private mLy_do_nghi_huu As String = ""
    ''' <summary>
    ''' Held as text, so values such as "25" and "25,5" are stored unchanged, with no numeric check.
    ''' </summary>
    Private mSo_nam_dong_BHXH As String = ""
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' Like the other classes, the audit dates start at Date.MinValue, and only callers set them.
    ''' </summary>
    Private mCreateDate As Date
    Private mModifyDate As Date


#Region "Public Properties"
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Public Property ID_quyet_dinh_nghi_huu() As Integer
        Get
            Return mID_quyet_dinh_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mID_quyet_dinh_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "" for a fresh instance, so code converting it to a number must handle the empty
    ''' case.
    ''' </summary>
    Public Property Nam_nghi_huu() As String
        Get
            Return mNam_nghi_huu
        End Get
        Set(ByVal value As String)
            mNam_nghi_huu = value
        End Set
    End Property

    Public Property Thang_nghi_huu() As Integer
        Get
            Return mThang_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mThang_nghi_huu = value
        End Set
    End Property

    Public Property Dot_nghi_huu() As Integer
        Get
            Return mDot_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mDot_nghi_huu = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this leaves Nam_nghi_huu and Thang_nghi_huu unchanged; the three can disagree.
    ''' </summary>
    Public Property Ngay_nghi_huu() As Date
        Get
            Return mNgay_nghi_huu
        End Get
        Set(ByVal value As Date)
            mNgay_nghi_huu = value
        End Set
    End Property

    Public Property ID_phong_ban_nghi_huu() As Integer
        Get
            Return mID_phong_ban_nghi_huu
        End Get
        Set(ByVal value As Integer)
            mID_phong_ban_nghi_huu = value
        End Set
    End Property

    Public Property ID_chuc_vu_truoc_khi_huu() As Integer
        Get
            Return mID_chuc_vu_truoc_khi_huu
        End Get
        Set(ByVal value As Integer)
            mID_chuc_vu_truoc_khi_huu = value
        End Set
    End Property

    Public Property Ly_do_nghi_huu() As String
        Get
            Return mLy_do_nghi_huu
        End Get
        Set(ByVal value As String)
            mLy_do_nghi_huu = value
        End Set
    End Property

    Public Property So_nam_dong_BHXH() As String
        Get
            Return mSo_nam_dong_BHXH
        End Get
        Set(ByVal value As String)
            mSo_nam_dong_BHXH = value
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

#End Region
End Class
