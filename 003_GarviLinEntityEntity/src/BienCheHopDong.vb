''' <summary>
''' Holds one record as eleven private fields, each exposed through a read-write property whose
''' getter returns the field and whose setter stores the value unchanged. No setter validates its
''' input or updates any other field. A new instance starts with zeros, empty strings, False and
''' Date.MinValue, so it can be read before any property is set.
''' </summary>
Public Class BienCheHopDong
    Private mID_bien_che_hop_dong As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mID_loai_hop_dong As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue (1 January 0001 00:00:00). An unset start
    ''' date therefore cannot be told apart from one explicitly set to that value, and the same
    ''' holds for the other two Date fields.
    ''' </summary>
    Private mNgay_bat_dau_hop_dong As Date = Nothing
    Private mNgay_ket_thuc_hop_dong As Date = Nothing
    ''' <summary>
    ''' Kept independently of the start and end dates. Setting Ngay_bat_dau_hop_dong or
    ''' Ngay_ket_thuc_hop_dong never recomputes this value, so a caller that changes one must update
    ''' the others itself.
    ''' </summary>
    Private mThoi_han_hop_dong As Integer = 0
    Private mSo_quyet_dinh_hop_dong As String = ""
    Private mNgay_quyet_dinh_hop_dong As Date = Nothing
    Private mCo_quan_quyet_dinh_hop_dong As String = ""
    ''' <summary>
    ''' Starts False and is not derived from the dates; nothing in the class compares
    ''' Ngay_ket_thuc_hop_dong with the current date.
    ''' </summary>
    Private mHieu_luc_hop_dong As Boolean = False
    Private mGhi_chu_hop_dong As String = ""

    Public Property ID_bien_che_hop_dong() As Integer
        Get
            Return mID_bien_che_hop_dong
        End Get
        Set(value As Integer)
            mID_bien_che_hop_dong = value
        End Set
    End Property
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(value As Integer)
            mID_can_bo = value
        End Set
    End Property
    Public Property ID_loai_hop_dong() As Integer
        Get
            Return mID_loai_hop_dong
        End Get
        Set(value As Integer)
            mID_loai_hop_dong = value
        End Set
    End Property
    Public Property Ngay_bat_dau_hop_dong() As Date
        Get
            Return mNgay_bat_dau_hop_dong
        End Get
        Set(value As Date)
            mNgay_bat_dau_hop_dong = value
        End Set
    End Property
    Public Property Ngay_ket_thuc_hop_dong() As Date
        Get
            Return mNgay_ket_thuc_hop_dong
        End Get
        Set(value As Date)
            mNgay_ket_thuc_hop_dong = value
        End Set
    End Property
    Public Property Thoi_han_hop_dong() As Integer
        Get
            Return mThoi_han_hop_dong
        End Get
        Set(value As Integer)
            mThoi_han_hop_dong = value
        End Set
    End Property
    Public Property So_quyet_dinh_hop_dong() As String
        Get
            Return mSo_quyet_dinh_hop_dong
        End Get
        Set(value As String)
            mSo_quyet_dinh_hop_dong = value
        End Set
    End Property
    Public Property Ngay_quyet_dinh_hop_dong() As Date
        Get
            Return mNgay_quyet_dinh_hop_dong
        End Get
        Set(value As Date)
            mNgay_quyet_dinh_hop_dong = value
        End Set
    End Property
    Public Property Co_quan_quyet_dinh_hop_dong() As String
        Get
            Return mCo_quan_quyet_dinh_hop_dong
        End Get
        Set(value As String)
            mCo_quan_quyet_dinh_hop_dong = value
        End Set
    End Property
    Public Property Hieu_luc_hop_dong() As Boolean
        Get
            Return mHieu_luc_hop_dong
        End Get
        Set(value As Boolean)
            mHieu_luc_hop_dong = value
        End Set
    End Property
    Public Property Ghi_chu_hop_dong() As String
        Get
            Return mGhi_chu_hop_dong
        End Get
        Set(value As String)
            mGhi_chu_hop_dong = value
        End Set
    End Property
End Class
