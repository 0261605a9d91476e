''' <summary>
''' Extends HoSoChinh with a record of an identifier, a date range, five text fields and four
''' creation and modification values. The properties are independent pass-throughs to private
''' fields: values are neither checked nor transformed, and none depends on another. Defaults are 0,
''' empty strings and Date.MinValue, so a freshly created instance cannot be told apart from one
''' explicitly set to those values.
''' </summary>
Public Class CongTacTrongNuoc
    Inherits HoSoChinh

#Region " Member Variables "
    Private mID_cong_tac As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mTu_ngay_cong_tac As Date
    Private mDen_ngay_cong_tac As Date
    Private mDon_vi_cong_tac As String = ""
    Private mChuc_danh_cong_tac As String = ""
    Private mChuc_vu_cong_tac As String = ""
    Private mNoi_dung_cong_tac As String = ""
    Private mGhi_chu_cong_tac As String = ""

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date
#End Region

#Region " Properties "
    Public Property ID_cong_tac() As Integer
        Get
            Return mID_cong_tac
        End Get
        Set(ByVal Value As Integer)
            mID_cong_tac = Value
        End Set
    End Property

    Public Property Tu_ngay_cong_tac() As Date
        Get
            Return mTu_ngay_cong_tac
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_cong_tac = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of Tu_ngay_cong_tac. Date is a value type, so the property cannot be Nothing,
    ''' and an unassigned value reads as Date.MinValue.
    ''' </summary>
    Public Property Den_ngay_cong_tac() As Date
        Get
            Return mDen_ngay_cong_tac
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_cong_tac = Value
        End Set
    End Property
    Public Property Don_vi_cong_tac() As String
        Get
            Return mDon_vi_cong_tac
        End Get
        Set(ByVal Value As String)
            mDon_vi_cong_tac = Value
        End Set
    End Property
    ''' <summary>
    ''' Text values, not identifiers: nothing ties them to a lookup list, and any string, including
    ''' Nothing, is stored.
    ''' </summary>
    Public Property Chuc_danh_cong_tac() As String
        Get
            Return mChuc_danh_cong_tac
        End Get
        Set(ByVal Value As String)
            mChuc_danh_cong_tac = Value
        End Set
    End Property
    Public Property Chuc_vu_cong_tac() As String
        Get
            Return mChuc_vu_cong_tac
        End Get
        Set(ByVal Value As String)
            mChuc_vu_cong_tac = Value
        End Set
    End Property
    Public Property Noi_dung_cong_tac() As String
        Get
            Return mNoi_dung_cong_tac
        End Get
        Set(ByVal Value As String)
            mNoi_dung_cong_tac = Value
        End Set
    End Property
    Public Property Ghi_chu_cong_tac() As String
        Get
            Return mGhi_chu_cong_tac
        End Get
        Set(ByVal Value As String)
            mGhi_chu_cong_tac = Value
        End Set
    End Property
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
    ''' <summary>
    ''' Not stamped on construction or when other properties change; CreateDate and ModifyDate
    ''' change only when assigned directly.
    ''' </summary>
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
