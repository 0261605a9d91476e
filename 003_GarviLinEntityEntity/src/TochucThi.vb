''' <summary>
''' An exam sitting of a subject: term, round, date, time and for which students.
''' </summary>
Public Class TochucThi
#Region " Member Variables "
    ''' <summary>
    ''' Each setter in this class stores its value as given, with no range checks, no checks across
    ''' fields and no change notice, so any rule that links these fields lies with the callers.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' Nam_hoc is text while Hoc_ky is an Integer, and nothing here parses or checks the text's
    ''' format.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_he As Integer = 0
    Private mID_khoa As Integer = 0
    Private mID_mon As Integer = 0
    Private mLan_thi As Integer = 0
    Private mDot_thi As Integer = 0
    ''' <summary>
    ''' Nothing for a Date field means Date.MinValue, so a sitting whose Ngay_thi was never set
    ''' still reads as a real Date rather than an empty one, and callers that test for an unset date
    ''' have to compare with Date.MinValue.
    ''' </summary>
    Private mNgay_thi As Date = Nothing
    Private mCa_thi As Integer = 0
    ''' <summary>
    ''' Tu_tiet and Den_tiet are independent integers that the class relates neither to each other
    ''' nor to Ca_thi, so any pair of values is kept as given.
    ''' </summary>
    Private mTu_tiet As Integer = 0
    ''' <summary>
    ''' Gio_thi is a String rather than a time value, so it is neither parsed nor checked here and
    ''' is kept apart from Ngay_thi.
    ''' </summary>
    Private mGio_thi As String = ""
    Private mDen_tiet As Integer = 0
    Private mKhoa_hoc As Integer = 0
    ''' <summary>
    ''' The ID fields default to 0, which this class treats like any other number, so 0 is not
    ''' marked as unset.
    ''' </summary>
    Private mID_chuyen_nganh As Integer = 0
    Private mID_hinh_thuc_thi As Integer = 0
    ''' <summary>
    ''' An Integer with no unit fixed by this class; 0 is both the default and a value a caller
    ''' could set.
    ''' </summary>
    Private mThoi_gian_lam_bai As Integer = 0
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
    Public Property ID_he() As Integer
        Get
            Return mID_he
        End Get
        Set(ByVal Value As Integer)
            mID_he = Value
        End Set
    End Property
    Public Property ID_khoa() As Integer
        Get
            Return mID_khoa
        End Get
        Set(ByVal Value As Integer)
            mID_khoa = Value
        End Set
    End Property
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    Public Property Lan_thi() As Integer
        Get
            Return mLan_thi
        End Get
        Set(ByVal Value As Integer)
            mLan_thi = Value
        End Set
    End Property
    Public Property Dot_thi() As Integer
        Get
            Return mDot_thi
        End Get
        Set(ByVal Value As Integer)
            mDot_thi = Value
        End Set
    End Property
    Public Property Ngay_thi() As Date
        Get
            Return mNgay_thi
        End Get
        Set(ByVal Value As Date)
            mNgay_thi = Value
        End Set
    End Property
    Public Property Ca_thi() As Integer
        Get
            Return mCa_thi
        End Get
        Set(ByVal Value As Integer)
            mCa_thi = Value
        End Set
    End Property
    Public Property Tu_tiet() As Integer
        Get
            Return mTu_tiet
        End Get
        Set(ByVal Value As Integer)
            mTu_tiet = Value
        End Set
    End Property
    Public Property Gio_thi() As String
        Get
            Return mGio_thi
        End Get
        Set(ByVal Value As String)
            mGio_thi = Value
        End Set
    End Property
    Public Property Den_tiet() As Integer
        Get
            Return mDen_tiet
        End Get
        Set(ByVal Value As Integer)
            mDen_tiet = Value
        End Set
    End Property
    Public Property Khoa_hoc() As Integer
        Get
            Return mKhoa_hoc
        End Get
        Set(ByVal Value As Integer)
            mKhoa_hoc = Value
        End Set
    End Property
    Public Property ID_chuyen_nganh() As Integer
        Get
            Return mID_chuyen_nganh
        End Get
        Set(ByVal Value As Integer)
            mID_chuyen_nganh = Value
        End Set
    End Property
    Public Property ID_hinh_thuc_thi() As Integer
        Get
            Return mID_hinh_thuc_thi
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_thi = Value
        End Set
    End Property
    Public Property Thoi_gian_lam_bai() As Integer
        Get
            Return mThoi_gian_lam_bai
        End Get
        Set(ByVal Value As Integer)
            mThoi_gian_lam_bai = Value
        End Set
    End Property
#End Region

End Class
