''' <summary>
''' Holds one record with two integer identifiers, four text fields and one date, exposed through
''' read/write properties that store and return values unchanged. It inherits nothing and has no
''' creation or modification fields, and no property checks or derives anything.
''' </summary>
Public Class CongTrinhKhoaHoc
#Region " Member Variables "
    Private mID_can_bo As Integer = 0
    Private mID_cong_trinh_khoa_hoc As Integer = 0
    Private mTen_cong_trinh_khoa_hoc As String = ""
    Private mNoi_cong_bo As String = ""
    Private mNgay_cong_bo As Date
    Private mNam_thuc_hien As String = ""
    Private mCan_bo_tham_gia As String = ""
    Private mGhi_chu_ct_khoa_hoc As String = ""
#End Region

#Region " Properties "
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal Value As Integer)
            mID_can_bo = Value
        End Set
    End Property
    Public Property ID_cong_trinh_khoa_hoc() As Integer
        Get
            Return mID_cong_trinh_khoa_hoc
        End Get
        Set(ByVal Value As Integer)
            mID_cong_trinh_khoa_hoc = Value
        End Set
    End Property
    Public Property Ten_cong_trinh_khoa_hoc() As String
        Get
            Return mTen_cong_trinh_khoa_hoc
        End Get
        Set(ByVal Value As String)
            mTen_cong_trinh_khoa_hoc = Value
        End Set
    End Property
    Public Property Noi_cong_bo() As String
        Get
            Return mNoi_cong_bo
        End Get
        Set(ByVal Value As String)
            mNoi_cong_bo = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads as Date.MinValue until assigned.
    ''' </summary>
    Public Property Ngay_cong_bo() As Date
        Get
            Return mNgay_cong_bo
        End Get
        Set(ByVal Value As Date)
            mNgay_cong_bo = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, so any content is accepted; it is never parsed or range-checked as a number.
    ''' </summary>
    Public Property Nam_thuc_hien() As String
        Get
            Return mNam_thuc_hien
        End Get
        Set(ByVal Value As String)
            mNam_thuc_hien = Value
        End Set
    End Property

    ''' <summary>
    ''' A single string, not a collection; the class imposes no format on its content.
    ''' </summary>
    Public Property Can_bo_tham_gia() As String
        Get
            Return mCan_bo_tham_gia
        End Get
        Set(ByVal Value As String)
            mCan_bo_tham_gia = Value
        End Set
    End Property
    Public Property Ghi_chu_ct_khoa_hoc() As String
        Get
            Return mGhi_chu_ct_khoa_hoc
        End Get
        Set(ByVal Value As String)
            mGhi_chu_ct_khoa_hoc = Value
        End Set
    End Property
#End Region


End Class
