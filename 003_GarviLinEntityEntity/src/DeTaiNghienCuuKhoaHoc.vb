''' <summary>
''' Holds one record as independent read/write properties over private fields: an Integer key, an
''' Integer link in ID_can_bo, several free-text values and a pair of dates. Setters store values
''' unchanged, so callers may fill the object in any order. Anything not assigned keeps its default:
''' 0, an empty string, or Date.MinValue.
''' </summary>
Public Class DeTaiNghienCuuKhoaHoc

    Private mID_de_tai As Integer = 0
    Public Property ID_de_tai() As Integer
        Get
            Return mID_de_tai
        End Get
        Set(ByVal value As Integer)
            mID_de_tai = value
        End Set
    End Property

    ''' <summary>
    ''' Links to another record by Integer value only. Nothing here checks that the value refers to
    ''' anything, and 0 remains until set.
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

    Private mTen_de_tai As String = ""
    Public Property Ten_de_tai() As String
        Get
            Return mTen_de_tai
        End Get
        Set(ByVal value As String)
            mTen_de_tai = value
        End Set
    End Property

    Private mCap_thuc_hien_de_tai As String = ""
    Public Property Cap_thuc_hien_de_tai() As String
        Get
            Return mCap_thuc_hien_de_tai
        End Get
        Set(ByVal value As String)
            mCap_thuc_hien_de_tai = value
        End Set
    End Property

    Private mChu_nhiem_de_tai As String = ""
    Public Property Chu_nhiem_de_tai() As String
        Get
            Return mChu_nhiem_de_tai
        End Get
        Set(ByVal value As String)
            mChu_nhiem_de_tai = value
        End Set
    End Property

    ''' <summary>
    ''' A single String, so any list of entries has to share this one value in whatever format
    ''' callers agree on.
    ''' </summary>
    Private mCan_bo_tham_gia As String = ""
    Public Property Can_bo_tham_gia() As String
        Get
            Return mCan_bo_tham_gia
        End Get
        Set(ByVal value As String)
            mCan_bo_tham_gia = value
        End Set
    End Property

    ''' <summary>
    ''' Date.MinValue until set. The start and end dates are stored separately, so an end earlier
    ''' than the start is accepted as is.
    ''' </summary>
    Private mTu_ngay_thuc_hien As Date
    Public Property Tu_ngay_thuc_hien() As Date
        Get
            Return mTu_ngay_thuc_hien
        End Get
        Set(ByVal value As Date)
            mTu_ngay_thuc_hien = value
        End Set
    End Property

    Private mDen_ngay_thuc_hien As Date
    Public Property Den_ngay_thuc_hien() As Date
        Get
            Return mDen_ngay_thuc_hien
        End Get
        Set(ByVal value As Date)
            mDen_ngay_thuc_hien = value
        End Set
    End Property

    ''' <summary>
    ''' Text properties accept Nothing as well as strings. After such an assignment the getter
    ''' returns Nothing rather than the "" default.
    ''' </summary>
    Private mUng_dung_de_tai As String = ""
    Public Property Ung_dung_de_tai() As String
        Get
            Return mUng_dung_de_tai
        End Get
        Set(ByVal value As String)
            mUng_dung_de_tai = value
        End Set
    End Property

    Private mGhi_chu_de_tai As String = ""
    Public Property Ghi_chu_de_tai() As String
        Get
            Return mGhi_chu_de_tai
        End Get
        Set(ByVal value As String)
            mGhi_chu_de_tai = value
        End Set
    End Property


End Class
