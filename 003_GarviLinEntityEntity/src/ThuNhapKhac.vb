''' <summary>
''' Holds one record as read/write properties over private fields: an Integer key and link followed
''' by a run of String values. Every non-key value is text, including those whose names end in
''' dien_tich, so no numeric rules are applied anywhere. Unassigned values stay 0 or an empty
''' string.
''' </summary>
Public Class ThuNhapKhac
    Private mid_thu_nhap_khac As Integer = 0
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so callers writing ID_thu_nhap_khac reach this same
    ''' lowercase property.
    ''' </summary>
    Public Property id_thu_nhap_khac() As Integer
        Get
            Return mid_thu_nhap_khac
        End Get
        Set(ByVal value As Integer)
            mid_thu_nhap_khac = value
        End Set
    End Property

    ''' <summary>
    ''' Integer link stored by value, 0 until assigned.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Private mcac_nguon_khac As String = ""
    Public Property cac_nguon_khac() As String
        Get
            Return mcac_nguon_khac
        End Get
        Set(ByVal value As String)
            mcac_nguon_khac = value
        End Set
    End Property

    Private mnha_duoc_cap As String = ""
    Public Property nha_duoc_cap() As String
        Get
            Return mnha_duoc_cap
        End Get
        Set(ByVal value As String)
            mnha_duoc_cap = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a String, so units and formats are whatever callers write. Arithmetic needs
    ''' parsing first, because "50" + "20" on two Strings concatenates to "5020".
    ''' </summary>
    Private mnha_duoc_cap_dien_tich As String = ""
    Public Property nha_duoc_cap_dien_tich() As String
        Get
            Return mnha_duoc_cap_dien_tich
        End Get
        Set(ByVal value As String)
            mnha_duoc_cap_dien_tich = value
        End Set
    End Property

    Private mnha_mua As String = ""
    Public Property nha_mua() As String
        Get
            Return mnha_mua
        End Get
        Set(ByVal value As String)
            mnha_mua = value
        End Set
    End Property

    ''' <summary>
    ''' Same String handling as the other dien_tich values. An empty string and Nothing are both
    ''' possible, since the setter accepts either.
    ''' </summary>
    Private mnha_mua_dien_tich As String = ""
    Public Property nha_mua_dien_tich() As String
        Get
            Return mnha_mua_dien_tich
        End Get
        Set(ByVal value As String)
            mnha_mua_dien_tich = value
        End Set
    End Property

    Private mdat_duoc_cap_dien_tich As String = ""
    Public Property dat_duoc_cap_dien_tich() As String
        Get
            Return mdat_duoc_cap_dien_tich
        End Get
        Set(ByVal value As String)
            mdat_duoc_cap_dien_tich = value
        End Set
    End Property

    Private mdat_mua_dien_tich As String = ""
    Public Property dat_mua_dien_tich() As String
        Get
            Return mdat_mua_dien_tich
        End Get
        Set(ByVal value As String)
            mdat_mua_dien_tich = value
        End Set
    End Property

    Private mdat_san_xuat_kinh_doanh As String = ""
    Public Property dat_san_xuat_kinh_doanh() As String
        Get
            Return mdat_san_xuat_kinh_doanh
        End Get
        Set(ByVal value As String)
            mdat_san_xuat_kinh_doanh = value
        End Set
    End Property

    ''' <summary>
    ''' Free text like the rest, with no check on length or content.
    ''' </summary>
    Private mluong_gia_dinh As String = ""
    Public Property luong_gia_dinh() As String
        Get
            Return mluong_gia_dinh
        End Get
        Set(ByVal value As String)
            mluong_gia_dinh = value
        End Set
    End Property

End Class
