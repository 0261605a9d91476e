''' <summary>
''' A boarding student's allowance for one term.
''' </summary>
Public Class DanhSachHuongTroCapNoiTru
#Region " Member Variables "
    ''' <summary>
    ''' The class has fourteen fields, each a plain value with no logic; the amounts are Doubles
    ''' starting at 0 and the counts are Integers starting at 0.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_doi_tuong_tro_cap As Integer = 0
    ''' <summary>
    ''' Muc_huong_tro_cap_thang and Tong_so_thang_huong are stored independently, and
    ''' Tong_muc_huong_theo_khoa_hoc is not computed from them. With a monthly rate of 1000 and 10
    ''' months, it still reads 0 until it is set.
    ''' </summary>
    Private mMuc_huong_tro_cap_thang As Double = 0
    Private mTong_so_thang_huong As Integer = 0
    Private mTong_muc_huong_theo_khoa_hoc As Double = 0
    ''' <summary>
    ''' The two credit counts are separate Integers with no check between them, so
    ''' So_tin_chi_huong_trong_ky may be set above So_tin_chi_khoa_hoc, and either may be 0.
    ''' </summary>
    Private mSo_tin_chi_huong_trong_ky As Integer = 0
    Private mSo_tin_chi_khoa_hoc As Integer = 0
    Private mSo_tien_huong_theo_ky As Double = 0
    Private mHo_tro_do_dung_ca_nhan As Double = 0
    Private mHo_tro_tien_di_lai As Double = 0
    ''' <summary>
    ''' Tong_tien_huong_trong_ky is a stored value, not a sum. Setting So_tien_huong_theo_ky to 500,
    ''' Ho_tro_do_dung_ca_nhan to 100 and Ho_tro_tien_di_lai to 50 leaves it at 0 until the caller
    ''' stores 650 in it.
    ''' </summary>
    Private mTong_tien_huong_trong_ky As Double = 0
    Private mID_huong_tro_cap As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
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
    Public Property ID_doi_tuong_tro_cap() As Integer
        Get
            Return mID_doi_tuong_tro_cap
        End Get
        Set(ByVal Value As Integer)
            mID_doi_tuong_tro_cap = Value
        End Set
    End Property
    ''' <summary>
    ''' Amounts are Doubles, so values such as 0.1 are held as binary approximations, and sums built
    ''' from them may differ slightly in the last digits.
    ''' </summary>
    Public Property Muc_huong_tro_cap_thang() As Double
        Get
            Return mMuc_huong_tro_cap_thang
        End Get
        Set(ByVal Value As Double)
            mMuc_huong_tro_cap_thang = Value
        End Set
    End Property
    Public Property Tong_so_thang_huong() As Integer
        Get
            Return mTong_so_thang_huong
        End Get
        Set(ByVal Value As Integer)
            mTong_so_thang_huong = Value
        End Set
    End Property
    Public Property Tong_muc_huong_theo_khoa_hoc() As Double
        Get
            Return mTong_muc_huong_theo_khoa_hoc
        End Get
        Set(ByVal Value As Double)
            mTong_muc_huong_theo_khoa_hoc = Value
        End Set
    End Property
    Public Property So_tin_chi_huong_trong_ky() As Integer
        Get
            Return mSo_tin_chi_huong_trong_ky
        End Get
        Set(ByVal Value As Integer)
            mSo_tin_chi_huong_trong_ky = Value
        End Set
    End Property
    Public Property So_tin_chi_khoa_hoc() As Integer
        Get
            Return mSo_tin_chi_khoa_hoc
        End Get
        Set(ByVal Value As Integer)
            mSo_tin_chi_khoa_hoc = Value
        End Set
    End Property
    Public Property So_tien_huong_theo_ky() As Double
        Get
            Return mSo_tien_huong_theo_ky
        End Get
        Set(ByVal Value As Double)
            mSo_tien_huong_theo_ky = Value
        End Set
    End Property
    Public Property Ho_tro_do_dung_ca_nhan() As Double
        Get
            Return mHo_tro_do_dung_ca_nhan
        End Get
        Set(ByVal Value As Double)
            mHo_tro_do_dung_ca_nhan = Value
        End Set
    End Property
    Public Property Ho_tro_tien_di_lai() As Double
        Get
            Return mHo_tro_tien_di_lai
        End Get
        Set(ByVal Value As Double)
            mHo_tro_tien_di_lai = Value
        End Set
    End Property
    Public Property Tong_tien_huong_trong_ky() As Double
        Get
            Return mTong_tien_huong_trong_ky
        End Get
        Set(ByVal Value As Double)
            mTong_tien_huong_trong_ky = Value
        End Set
    End Property
    ''' <summary>
    ''' ID_huong_tro_cap has no link to ID_sv or ID_doi_tuong_tro_cap inside the class; each is set
    ''' on its own.
    ''' </summary>
    Public Property ID_huong_tro_cap() As Integer
        Get
            Return mID_huong_tro_cap
        End Get
        Set(ByVal Value As Integer)
            mID_huong_tro_cap = Value
        End Set
    End Property
#End Region

End Class
