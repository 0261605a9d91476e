''' <summary>
''' Extends HoSoChinh with a record of an identifier, a date range, six text fields, a further date
''' in Ngay_bao_ve_hoc_vien, a note and four creation and modification values. Each property passes
''' its value straight to and from a private field, so the record is filled by setting properties in
''' any order and read back unchanged. No property derives anything from another, no field is
''' validated, and every Date field starts at Date.MinValue.
''' </summary>
Public Class CongTacSauDaiHoc
    Inherits HoSoChinh
#Region " Member Variables "
    Private mID_cong_tac_SDH As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mTu_ngay_cong_tac_SDH As Date
    Private mDen_ngay_cong_tac_SDH As Date
    Private mTen_hoc_vien As String = ""
    ''' <summary>
    ''' Kept as free text rather than an identifier; nothing here restricts it to a fixed set of
    ''' values.
    ''' </summary>
    Private mBac_dao_tao_hoc_vien As String = ""
    Private mTen_de_tai_hoc_vien As String = ""
    Private mChuyen_nganh_hoc_vien As String = ""
    Private mChuc_danh_huong_dan As String = ""
    Private mCo_so_dao_tao_SDH As String = ""
    ''' <summary>
    ''' Not checked to fall within the Tu_ngay_cong_tac_SDH to Den_ngay_cong_tac_SDH range; an unset
    ''' value reads as Date.MinValue.
    ''' </summary>
    Private mNgay_bao_ve_hoc_vien As Date
    Private mGhi_chu_cong_tac_SDH As String = ""

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date

#End Region

#Region " Properties "
    Public Property ID_cong_tac_SDH() As Integer
        Get
            Return mID_cong_tac_SDH
        End Get
        Set(ByVal Value As Integer)
            mID_cong_tac_SDH = Value
        End Set
    End Property
    Public Property Tu_ngay_cong_tac_SDH() As Date
        Get
            Return mTu_ngay_cong_tac_SDH
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_cong_tac_SDH = Value
        End Set
    End Property
    ''' <summary>
    ''' Because Date is a value type, the property cannot hold Nothing; an end date never assigned
    ''' shows as Date.MinValue, and no check against the start date is made.
    ''' </summary>
    Public Property Den_ngay_cong_tac_SDH() As Date
        Get
            Return mDen_ngay_cong_tac_SDH
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_cong_tac_SDH = Value
        End Set
    End Property
    ''' <summary>
    ''' Strings start as empty text, but the setter also accepts Nothing, so readers of any text
    ''' property here may see either.
    ''' </summary>
    Public Property Ten_hoc_vien() As String
        Get
            Return mTen_hoc_vien
        End Get
        Set(ByVal Value As String)
            mTen_hoc_vien = Value
        End Set
    End Property
    Public Property Bac_dao_tao_hoc_vien() As String
        Get
            Return mBac_dao_tao_hoc_vien
        End Get
        Set(ByVal Value As String)
            mBac_dao_tao_hoc_vien = Value
        End Set
    End Property
    Public Property Ten_de_tai_hoc_vien() As String
        Get
            Return mTen_de_tai_hoc_vien
        End Get
        Set(ByVal Value As String)
            mTen_de_tai_hoc_vien = Value
        End Set
    End Property
    Public Property Chuyen_nganh_hoc_vien() As String
        Get
            Return mChuyen_nganh_hoc_vien
        End Get
        Set(ByVal Value As String)
            mChuyen_nganh_hoc_vien = Value
        End Set
    End Property
    Public Property Chuc_danh_huong_dan() As String
        Get
            Return mChuc_danh_huong_dan
        End Get
        Set(ByVal Value As String)
            mChuc_danh_huong_dan = Value
        End Set
    End Property
    Public Property Co_so_dao_tao_SDH() As String
        Get
            Return mCo_so_dao_tao_SDH
        End Get
        Set(ByVal Value As String)
            mCo_so_dao_tao_SDH = Value
        End Set
    End Property
    Public Property Ngay_bao_ve_hoc_vien() As Date
        Get
            Return mNgay_bao_ve_hoc_vien
        End Get
        Set(ByVal Value As Date)
            mNgay_bao_ve_hoc_vien = Value
        End Set
    End Property
    Public Property Ghi_chu_cong_tac_SDH() As String
        Get
            Return mGhi_chu_cong_tac_SDH
        End Get
        Set(ByVal Value As String)
            mGhi_chu_cong_tac_SDH = Value
        End Set
    End Property
    ''' <summary>
    ''' The creation and modification values are ordinary properties; this class never fills them,
    ''' so they stay empty or at Date.MinValue until assigned.
    ''' </summary>
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
#End Region

End Class
