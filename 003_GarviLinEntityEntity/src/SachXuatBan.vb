''' <summary>
''' Holds one record as read/write properties over private fields: Integer key and link, text
''' values, and an Integer count. Setters store values unchanged with no validation, and unassigned
''' values keep 0 or an empty string.
''' </summary>
Public Class SachXuatBan

    Private mID_sach_xuat_ban As Integer = 0
    Public Property ID_sach_xuat_ban() As Integer
        Get
            Return mID_sach_xuat_ban
        End Get
        Set(ByVal value As Integer)
            mID_sach_xuat_ban = value
        End Set
    End Property

    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Private mTen_sach As String = ""
    Public Property Ten_sach() As String
        Get
            Return mTen_sach
        End Get
        Set(ByVal value As String)
            mTen_sach = value
        End Set
    End Property

    Private mNha_xuat_ban As String = ""
    Public Property Nha_xuat_ban() As String
        Get
            Return mNha_xuat_ban
        End Get
        Set(ByVal value As String)
            mNha_xuat_ban = value
        End Set
    End Property


    ''' <summary>
    ''' Kept as a String rather than a number, so no range is enforced. Sorting is by characters, so
    ''' "99" sorts after "100".
    ''' </summary>
    Private mNam_xuat_ban As String = ""
    Public Property Nam_xuat_ban() As String
        Get
            Return mNam_xuat_ban
        End Get
        Set(ByVal value As String)
            mNam_xuat_ban = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer defaulting to 0. Negative values are stored without complaint.
    ''' </summary>
    Private mSo_trang As Integer = 0
    Public Property So_trang() As Integer
        Get
            Return mSo_trang
        End Get
        Set(ByVal value As Integer)
            mSo_trang = value
        End Set
    End Property

    Private mGhi_chu_sach_xuat_ban As String = ""
    Public Property Ghi_chu_sach_xuat_ban() As String
        Get
            Return mGhi_chu_sach_xuat_ban
        End Get
        Set(ByVal value As String)
            mGhi_chu_sach_xuat_ban = value
        End Set
    End Property

End Class
