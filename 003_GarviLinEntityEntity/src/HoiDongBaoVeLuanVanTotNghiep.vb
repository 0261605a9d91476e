''' <summary>
''' A thesis defence committee: its decision, date, place and five members.
''' </summary>
Public Class HoiDongBaoVeLuanVanTotNghiep
#Region " Member Variables "
    ''' <summary>
    ''' Every string field starts as an empty string, so an unfilled member slot reads as "" rather
    ''' than Nothing.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mTen_hoi_dong As String = ""
    ''' <summary>
    ''' A VB Date cannot be a null reference, so Nothing here gives DateTime.MinValue. Code reading
    ''' Ngay_bao_ve must compare against Date.MinValue to tell an unset defence date from a real
    ''' one.
    ''' </summary>
    Private mNgay_bao_ve As Date = Nothing
    Private mDia_diem_bao_ve As String = ""
    ''' <summary>
    ''' The five members are stored as parallel fields: Ho_ten_thanh_vienN, Vai_tro_thanh_vienN and,
    ''' further down, Don_vi_cong_tacN. Fields with the same suffix N belong together, but nothing
    ''' links them. A caller filling member 3 must set all three fields that end in 3.
    ''' </summary>
    Private mHo_ten_thanh_vien1 As String = ""
    Private mVai_tro_thanh_vien1 As String = ""
    Private mHo_ten_thanh_vien2 As String = ""
    Private mVai_tro_thanh_vien2 As String = ""
    Private mHo_ten_thanh_vien3 As String = ""
    Private mVai_tro_thanh_vien3 As String = ""
    Private mHo_ten_thanh_vien4 As String = ""
    Private mVai_tro_thanh_vien4 As String = ""
    Private mHo_ten_thanh_vien5 As String = ""
    Private mVai_tro_thanh_vien5 As String = ""
    ''' <summary>
    ''' The Don_vi_cong_tac fields are declared apart from the name and role fields, but they pair
    ''' with them by suffix. A committee with fewer than five members leaves the higher-numbered
    ''' name, role and Don_vi_cong_tac slots empty.
    ''' </summary>
    Private mDon_vi_cong_tac1 As String = ""
    Private mDon_vi_cong_tac2 As String = ""
    Private mDon_vi_cong_tac3 As String = ""
    Private mDon_vi_cong_tac4 As String = ""
    Private mDon_vi_cong_tac5 As String = ""
    ''' <summary>
    ''' SoQD_hoi_dong is a String, so leading zeros and letters are kept exactly as set; no format
    ''' is checked.
    ''' </summary>
    Private mSoQD_hoi_dong As String = ""
    ''' <summary>
    ''' NgayQD_hoi_dong also defaults to DateTime.MinValue. No order is enforced between it and
    ''' Ngay_bao_ve, so a decision date later than the defence date is accepted.
    ''' </summary>
    Private mNgayQD_hoi_dong As Date = Nothing
#End Region

#Region " Properties "
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    Public Property Ten_hoi_dong() As String
        Get
            Return mTen_hoi_dong
        End Get
        Set(ByVal Value As String)
            mTen_hoi_dong = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the whole Date value, including any time of day the caller passes, and does
    ''' no range check.
    ''' </summary>
    Public Property Ngay_bao_ve() As Date
        Get
            Return mNgay_bao_ve
        End Get
        Set(ByVal Value As Date)
            mNgay_bao_ve = Value
        End Set
    End Property
    Public Property Dia_diem_bao_ve() As String
        Get
            Return mDia_diem_bao_ve
        End Get
        Set(ByVal Value As String)
            mDia_diem_bao_ve = Value
        End Set
    End Property
    ''' <summary>
    ''' Each member setter stores its value as given, with no trimming and no check for duplicate
    ''' names across the five slots.
    ''' </summary>
    Public Property Ho_ten_thanh_vien1() As String
        Get
            Return mHo_ten_thanh_vien1
        End Get
        Set(ByVal Value As String)
            mHo_ten_thanh_vien1 = Value
        End Set
    End Property
    Public Property Vai_tro_thanh_vien1() As String
        Get
            Return mVai_tro_thanh_vien1
        End Get
        Set(ByVal Value As String)
            mVai_tro_thanh_vien1 = Value
        End Set
    End Property
    Public Property Ho_ten_thanh_vien2() As String
        Get
            Return mHo_ten_thanh_vien2
        End Get
        Set(ByVal Value As String)
            mHo_ten_thanh_vien2 = Value
        End Set
    End Property
    Public Property Vai_tro_thanh_vien2() As String
        Get
            Return mVai_tro_thanh_vien2
        End Get
        Set(ByVal Value As String)
            mVai_tro_thanh_vien2 = Value
        End Set
    End Property
    Public Property Ho_ten_thanh_vien3() As String
        Get
            Return mHo_ten_thanh_vien3
        End Get
        Set(ByVal Value As String)
            mHo_ten_thanh_vien3 = Value
        End Set
    End Property
    Public Property Vai_tro_thanh_vien3() As String
        Get
            Return mVai_tro_thanh_vien3
        End Get
        Set(ByVal Value As String)
            mVai_tro_thanh_vien3 = Value
        End Set
    End Property
    Public Property Ho_ten_thanh_vien4() As String
        Get
            Return mHo_ten_thanh_vien4
        End Get
        Set(ByVal Value As String)
            mHo_ten_thanh_vien4 = Value
        End Set
    End Property
    Public Property Vai_tro_thanh_vien4() As String
        Get
            Return mVai_tro_thanh_vien4
        End Get
        Set(ByVal Value As String)
            mVai_tro_thanh_vien4 = Value
        End Set
    End Property
    Public Property Ho_ten_thanh_vien5() As String
        Get
            Return mHo_ten_thanh_vien5
        End Get
        Set(ByVal Value As String)
            mHo_ten_thanh_vien5 = Value
        End Set
    End Property
    Public Property Vai_tro_thanh_vien5() As String
        Get
            Return mVai_tro_thanh_vien5
        End Get
        Set(ByVal Value As String)
            mVai_tro_thanh_vien5 = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac1() As String
        Get
            Return mDon_vi_cong_tac1
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac1 = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac2() As String
        Get
            Return mDon_vi_cong_tac2
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac2 = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac3() As String
        Get
            Return mDon_vi_cong_tac3
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac3 = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac4() As String
        Get
            Return mDon_vi_cong_tac4
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac4 = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac5() As String
        Get
            Return mDon_vi_cong_tac5
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac5 = Value
        End Set
    End Property
    Public Property SoQD_hoi_dong() As String
        Get
            Return mSoQD_hoi_dong
        End Get
        Set(ByVal Value As String)
            mSoQD_hoi_dong = Value
        End Set
    End Property
    ''' <summary>
    ''' A getter on an unset NgayQD_hoi_dong returns DateTime.MinValue, not an error, so display
    ''' code has to handle that value itself.
    ''' </summary>
    Public Property NgayQD_hoi_dong() As Date
        Get
            Return mNgayQD_hoi_dong
        End Get
        Set(ByVal Value As Date)
            mNgayQD_hoi_dong = Value
        End Set
    End Property
#End Region

End Class
