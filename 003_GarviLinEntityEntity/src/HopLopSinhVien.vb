''' <summary>
''' A class meeting: when and where it was held, who led it and how many came.
''' </summary>
Public Class HopLopSinhVien
#Region " Member Variables "
    ''' <summary>
    ''' Both IDs default to 0 and are plain integers, so nothing here checks that they refer to
    ''' existing records.
    ''' </summary>
    Private mID_lop As Integer = 0
    Private mID_gv As Integer = 0
    ''' <summary>
    ''' Ngay_hop_lop, CreateDate and ModifyDate are initialised with Nothing, which for a Date gives
    ''' DateTime.MinValue. That value is how an unset date shows up.
    ''' </summary>
    Private mNgay_hop_lop As Date = Nothing
    ''' <summary>
    ''' Thu and Ca_hoc are stored exactly as set, with no range check; 0 or negative values are
    ''' accepted.
    ''' </summary>
    Private mThu As Integer = 0
    Private mCa_hoc As Integer = 0
    Private mPhong_hoc As String = ""
    ''' <summary>
    ''' So_sv_lop and So_sv_tham_gia are independent, so values such as 40 and 45 are both accepted.
    ''' A caller computing a ratio with "/" while So_sv_lop is 0 gets Infinity (or NaN for 0/0)
    ''' rather than an exception, because VB turns integer "/" into Double division.
    ''' </summary>
    Private mSo_sv_lop As Integer = 0
    Private mSo_sv_tham_gia As Integer = 0
    Private mNoi_dung As String = ""
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' CreateDate, CreateUserName, ModifyDate and ModifyUserName are never filled in by this class.
    ''' The caller must set them, otherwise they keep DateTime.MinValue and "".
    ''' </summary>
    Private mCreateDate As Date = Nothing
    Private mCreateUserName As String = ""
    ''' <summary>
    ''' Hoc_ky and Nam_hoc are separate fields with no check against Ngay_hop_lop, so a meeting date
    ''' outside the stated term is accepted.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mModifyDate As Date = Nothing
    Private mModifyUserName As String = ""
#End Region

#Region " Properties "
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
        End Set
    End Property
    Public Property ID_gv() As Integer
        Get
            Return mID_gv
        End Get
        Set(ByVal Value As Integer)
            mID_gv = Value
        End Set
    End Property
    Public Property Ngay_hop_lop() As Date
        Get
            Return mNgay_hop_lop
        End Get
        Set(ByVal Value As Date)
            mNgay_hop_lop = Value
        End Set
    End Property
    Public Property Thu() As Integer
        Get
            Return mThu
        End Get
        Set(ByVal Value As Integer)
            mThu = Value
        End Set
    End Property
    Public Property Ca_hoc() As Integer
        Get
            Return mCa_hoc
        End Get
        Set(ByVal Value As Integer)
            mCa_hoc = Value
        End Set
    End Property
    Public Property Phong_hoc() As String
        Get
            Return mPhong_hoc
        End Get
        Set(ByVal Value As String)
            mPhong_hoc = Value
        End Set
    End Property
    Public Property So_sv_lop() As Integer
        Get
            Return mSo_sv_lop
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_lop = Value
        End Set
    End Property
    Public Property So_sv_tham_gia() As Integer
        Get
            Return mSo_sv_tham_gia
        End Get
        Set(ByVal Value As Integer)
            mSo_sv_tham_gia = Value
        End Set
    End Property
    Public Property Noi_dung() As String
        Get
            Return mNoi_dung
        End Get
        Set(ByVal Value As String)
            mNoi_dung = Value
        End Set
    End Property
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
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
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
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
    ''' <summary>
    ''' ModifyDate is not compared with CreateDate, so an earlier modification time is stored
    ''' without complaint.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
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
#End Region

End Class
