''' <summary>
''' Holds one record of rates keyed by a few identifiers, with each value in a private field behind
''' a same-named read/write property that stores and returns it unchanged. All seven rate fields are
''' Integers defaulting to 0, and the year is a String defaulting to empty. There is no lookup,
''' validation or calculation. Callers set and read the values in any order.
''' </summary>
Public Class KeKhaiDonGia
    Private mID_don_gia As Integer = 0
    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' Nam_hoc accepts any string, including Nothing, with no format check.
    ''' </summary>
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' ID_hoc_ham and ID_loai_lop are plain Integers. No pairing of them is enforced here, so
    ''' duplicate combinations across instances are not detected.
    ''' </summary>
    Private mID_hoc_ham As Integer = 0
    Private mID_loai_lop As Integer = 0
    ''' <summary>
    ''' Each rate is a separate Integer with a maximum of 2,147,483,647. An unset rate reads 0, not
    ''' a missing value.
    ''' </summary>
    Private mDon_gia As Integer = 0
    Private mDon_gia_thuc_hanh As Integer = 0
    Private mDon_gia_phuc_vu_thuc_hanh As Integer = 0
    Private mDon_gia_ra_de As Integer = 0
    Private mDon_gia_coi_thi As Integer = 0
    Private mDon_gia_cham_bai As Integer = 0
    Private mDon_gia_chi_dao_thi As Integer = 0
    Public Property ID_don_gia() As Integer
        Get
            Return mID_don_gia
        End Get
        Set(ByVal Value As Integer)
            mID_don_gia = Value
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
    Public Property ID_hoc_ham() As Integer
        Get
            Return mID_hoc_ham
        End Get
        Set(ByVal Value As Integer)
            mID_hoc_ham = Value
        End Set
    End Property
    Public Property ID_loai_lop() As Integer
        Get
            Return mID_loai_lop
        End Get
        Set(ByVal Value As Integer)
            mID_loai_lop = Value
        End Set
    End Property
    Public Property Don_gia() As Integer
        Get
            Return mDon_gia
        End Get
        Set(ByVal Value As Integer)
            mDon_gia = Value
        End Set
    End Property
    Public Property Don_gia_thuc_hanh() As Integer
        Get
            Return mDon_gia_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_thuc_hanh = Value
        End Set
    End Property
    Public Property Don_gia_phuc_vu_thuc_hanh() As Integer
        Get
            Return mDon_gia_phuc_vu_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_phuc_vu_thuc_hanh = Value
        End Set
    End Property
    Public Property Don_gia_ra_de() As Integer
        Get
            Return mDon_gia_ra_de
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_ra_de = Value
        End Set
    End Property
    Public Property Don_gia_coi_thi() As Integer
        Get
            Return mDon_gia_coi_thi
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_coi_thi = Value
        End Set
    End Property
    Public Property Don_gia_cham_bai() As Integer
        Get
            Return mDon_gia_cham_bai
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_cham_bai = Value
        End Set
    End Property
    Public Property Don_gia_chi_dao_thi() As Integer
        Get
            Return mDon_gia_chi_dao_thi
        End Get
        Set(ByVal Value As Integer)
            mDon_gia_chi_dao_thi = Value
        End Set
    End Property
End Class
