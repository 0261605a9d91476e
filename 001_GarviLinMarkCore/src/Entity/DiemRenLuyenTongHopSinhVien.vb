' Carries one student-level record of totals, classification ids, flags and strings, with no
' behaviour beyond plain get/set properties that accept any value without checks. The fields fall
' into an unsuffixed set and two parallel sets ending in ky1 and ky2. Each set holds a Double
' total, an integer classification id, a Boolean flag and a string. The class never links the
' sets, so any consistency between them depends on the code that fills it. Tinh_theo_ky, So_nam
' and So_ky are stored alongside them as plain values.
Namespace Entity
Public Class DiemRenLuyenTongHopSinhVien
    Private mID_sv As Integer = 0
    ''' <summary>
    ''' Hoc_ky is the only numeric field whose default is 1 rather than 0, so a freshly created
    ''' instance already reports Hoc_ky = 1. Code that treats 0 as "not set" cannot detect an
    ''' unassigned Hoc_ky.
    ''' </summary>
    Private mHoc_ky As Integer = 1
    Private mNam_hoc As String = ""
    Private mTong_diem_RL As Double = 0
    ''' <summary>
    ''' Xep_loai_ren_luyen (text) and ID_xep_loai (integer) are stored independently, and assigning
    ''' one leaves the other unchanged.
    ''' </summary>
    Private mXep_loai_ren_luyen As String = ""
    Private mID_xep_loai As Integer = 0
    Private mHa_diem_rl_ky As Boolean = False
    Private mKy_luat As String = ""
    ''' <summary>
    ''' The ky1 and ky2 fields mirror the unsuffixed total, classification id, flag and string.
    ''' Setting Tong_diem_rl_ky1 to 80 and Tong_diem_rl_ky2 to 90 leaves Tong_diem_RL at whatever it
    ''' held before, since nothing here derives it.
    ''' </summary>
    Private mTong_diem_rl_ky1 As Double = 0
    Private mID_xep_loai_ky1 As Integer = 0
    Private mHa_diem_rl_ky1 As Boolean = False
    Private mKy_luat_ky1 As String = ""
    Private mTong_diem_rl_ky2 As Double = 0
    Private mID_xep_loai_ky2 As Integer = 0
    Private mHa_diem_rl_ky2 As Boolean = False
    Private mKy_luat_ky2 As String = ""
    ''' <summary>
    ''' Starts False, and no member of this class reads it.
    ''' </summary>
    Private mTinh_theo_ky As Boolean = False
    ''' <summary>
    ''' So_nam and So_ky start at 0 and are independent counts; neither is recalculated from the ky1
    ''' and ky2 fields.
    ''' </summary>
    Private mSo_nam As Integer = 0
    Private mSo_ky As Integer = 0
    Private mUserName As String = ""

    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal value As Integer)
            mID_sv = value
        End Set
    End Property


    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal value As Integer)
            mHoc_ky = value
        End Set
    End Property


    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal value As String)
            mNam_hoc = value
        End Set
    End Property


    ''' <summary>
    ''' Stored as a Double with no rounding or range check, so a value such as 85.5 or -3 is kept
    ''' exactly as assigned.
    ''' </summary>
    Public Property Tong_diem_RL() As Double
        Get
            Return mTong_diem_RL
        End Get
        Set(ByVal value As Double)
            mTong_diem_RL = value
        End Set
    End Property

    Public Property ID_xep_loai() As Integer
        Get
            Return mID_xep_loai
        End Get
        Set(ByVal value As Integer)
            mID_xep_loai = value
        End Set
    End Property

    Public Property Xep_loai_ren_luyen() As String
        Get
            Return mXep_loai_ren_luyen
        End Get
        Set(ByVal value As String)
            mXep_loai_ren_luyen = value
        End Set
    End Property

    Public Property Ha_diem_rl_ky() As Boolean
        Get
            Return mHa_diem_rl_ky
        End Get
        Set(ByVal value As Boolean)
            mHa_diem_rl_ky = value
        End Set
    End Property


    Public Property Ky_luat() As String
        Get
            Return mKy_luat
        End Get
        Set(ByVal value As String)
            mKy_luat = value
        End Set
    End Property


    Public Property Tong_diem_rl_ky1() As Double
        Get
            Return mTong_diem_rl_ky1
        End Get
        Set(ByVal value As Double)
            mTong_diem_rl_ky1 = value
        End Set
    End Property

    Public Property ID_xep_loai_ky1() As Integer
        Get
            Return mID_xep_loai_ky1
        End Get
        Set(ByVal value As Integer)
            mID_xep_loai_ky1 = value
        End Set
    End Property

    Public Property Ha_diem_rl_ky1() As Boolean
        Get
            Return mHa_diem_rl_ky1
        End Get
        Set(ByVal value As Boolean)
            mHa_diem_rl_ky1 = value
        End Set
    End Property


    Public Property Ky_luat_ky1() As String
        Get
            Return mKy_luat_ky1
        End Get
        Set(ByVal value As String)
            mKy_luat_ky1 = value
        End Set
    End Property


    Public Property Tong_diem_rl_ky2() As Double
        Get
            Return mTong_diem_rl_ky2
        End Get
        Set(ByVal value As Double)
            mTong_diem_rl_ky2 = value
        End Set
    End Property

    Public Property ID_xep_loai_ky2() As Integer
        Get
            Return mID_xep_loai_ky2
        End Get
        Set(ByVal value As Integer)
            mID_xep_loai_ky2 = value
        End Set
    End Property

    Public Property Ha_diem_rl_ky2() As Boolean
        Get
            Return mHa_diem_rl_ky2
        End Get
        Set(ByVal value As Boolean)
            mHa_diem_rl_ky2 = value
        End Set
    End Property


    Public Property Ky_luat_ky2() As String
        Get
            Return mKy_luat_ky2
        End Get
        Set(ByVal value As String)
            mKy_luat_ky2 = value
        End Set
    End Property

    Public Property So_nam() As Integer
        Get
            Return mSo_nam
        End Get
        Set(ByVal value As Integer)
            mSo_nam = value
        End Set
    End Property


    Public Property So_ky() As Integer
        Get
            Return mSo_ky
        End Get
        Set(ByVal value As Integer)
            mSo_ky = value
        End Set
    End Property

    Public Property Tinh_theo_ky() As Boolean
        Get
            Return mTinh_theo_ky
        End Get
        Set(ByVal value As Boolean)
            mTinh_theo_ky = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal value As String)
            mUserName = value
        End Set
    End Property


  
End Class
End Namespace
