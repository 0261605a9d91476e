''' <summary>
''' A student's online service request and how it was handled.
''' </summary>
Public Class DangKyDichVuOnline
#Region " Member Variables "
    Private mID_sv As Integer = 0
    Private mID_loai_dich_vu As Integer = 0
    ''' <summary>
    ''' Ngay_dang_ky and Ngay_xu_ly start as Nothing, which for a Date is DateTime.MinValue, not a
    ''' null. An unhandled request therefore carries that minimum date rather than a blank.
    ''' </summary>
    Private mNgay_dang_ky As Date = Nothing
    ''' <summary>
    ''' An Integer code, 0 on a new object. Nguoi_xu_ly, Ngay_xu_ly and Nhan_ket_qua are separate
    ''' fields that nothing here keeps consistent with it.
    ''' </summary>
    Private mTrang_thai_xu_ly As Integer = 0
    Private mNguoi_xu_ly As String = ""
    Private mNgay_xu_ly As Date = Nothing
    ''' <summary>
    ''' False by default.
    ''' </summary>
    Private mNhan_ket_qua As Boolean = False
    Private mGhi_chu_dich_vu As String = ""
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
    Public Property ID_loai_dich_vu() As Integer
        Get
            Return mID_loai_dich_vu
        End Get
        Set(ByVal Value As Integer)
            mID_loai_dich_vu = Value
        End Set
    End Property
    Public Property Ngay_dang_ky() As Date
        Get
            Return mNgay_dang_ky
        End Get
        Set(ByVal Value As Date)
            mNgay_dang_ky = Value
        End Set
    End Property
    Public Property Trang_thai_xu_ly() As Integer
        Get
            Return mTrang_thai_xu_ly
        End Get
        Set(ByVal Value As Integer)
            mTrang_thai_xu_ly = Value
        End Set
    End Property
    Public Property Nguoi_xu_ly() As String
        Get
            Return mNguoi_xu_ly
        End Get
        Set(ByVal Value As String)
            mNguoi_xu_ly = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Date, not Object, so it cannot hold DBNull the way GiangVien.Ngay_sinh can. A
    ''' missing date can only be stored as DateTime.MinValue.
    ''' </summary>
    Public Property Ngay_xu_ly() As Date
        Get
            Return mNgay_xu_ly
        End Get
        Set(ByVal Value As Date)
            mNgay_xu_ly = Value
        End Set
    End Property
    Public Property Nhan_ket_qua() As Boolean
        Get
            Return mNhan_ket_qua
        End Get
        Set(ByVal Value As Boolean)
            mNhan_ket_qua = Value
        End Set
    End Property
    Public Property Ghi_chu_dich_vu() As String
        Get
            Return mGhi_chu_dich_vu
        End Get
        Set(ByVal Value As String)
            mGhi_chu_dich_vu = Value
        End Set
    End Property
#End Region

End Class
