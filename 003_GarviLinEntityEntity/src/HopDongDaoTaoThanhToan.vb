' Stores fifteen values: two Integer IDs, five other Strings, an Integer amount, two Boolean
' flags, three Dates and two user-name strings. The properties only store and return their fields
' and fill nothing in on their own. Callers must therefore set CreateDate, ModifyDate,
' CreateUserName and ModifyUserName themselves.
Imports System

Public Class HopDongDaoTaoThanhToan
#Region "Declare"
    Private mID_tt As Integer = 0
    Private mID_hd As Integer = 0
    Private mSo_chung_tu As String = ""
    ''' <summary>
    ''' Ngay_chung_tu has no initializer, so it starts at the Date default of midnight, 1 January
    ''' 0001, not at the 1/1/1900 used in DanhSachNoHocPhiNienChe. Code that looks for an unset date
    ''' here must test for that minimum value.
    ''' </summary>
    Private mNgay_chung_tu As Date
    Private mNguoi_nop As String = ""
    Private mDia_chi As String = ""
    Private mNoi_dung As String = ""
    ''' <summary>
    ''' So_tien is an Integer, so amounts are capped at 2,147,483,647. Negative values are also
    ''' accepted, because the setter does no range check.
    ''' </summary>
    Private mSo_tien As Integer = 0
    ''' <summary>
    ''' Thu and Chi are separate Booleans that both start False. The class does not force exactly
    ''' one of them to be True, so both False and both True are states it can store.
    ''' </summary>
    Private mThu As Boolean = False
    Private mChi As Boolean = False
    Private mGhi_chu As String = ""
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' CreateDate and ModifyDate also default to the minimum Date value, and neither changes when
    ''' other properties are set.
    ''' </summary>
    Private mCreateDate As Date
    Private mModifyDate As Date

#End Region

#Region "Properties"
    Public Property ID_tt() As Integer
        Get
            Return mID_tt
        End Get
        Set(ByVal value As Integer)
            mID_tt = value
        End Set
    End Property


    Public Property ID_hd() As Integer
        Get
            Return mID_hd
        End Get
        Set(ByVal value As Integer)
            mID_hd = value
        End Set
    End Property


    Public Property So_chung_tu() As String
        Get
            Return mSo_chung_tu
        End Get
        Set(ByVal value As String)
            mSo_chung_tu = value
        End Set
    End Property


    Public Property Ngay_chung_tu() As Date
        Get
            Return mNgay_chung_tu
        End Get
        Set(ByVal value As Date)
            mNgay_chung_tu = value
        End Set
    End Property


    Public Property Nguoi_nop() As String
        Get
            Return mNguoi_nop
        End Get
        Set(ByVal value As String)
            mNguoi_nop = value
        End Set
    End Property


    Public Property Dia_chi() As String
        Get
            Return mDia_chi
        End Get
        Set(ByVal value As String)
            mDia_chi = value
        End Set
    End Property


    Public Property Noi_dung() As String
        Get
            Return mNoi_dung
        End Get
        Set(ByVal value As String)
            mNoi_dung = value
        End Set
    End Property


    Public Property So_tien() As Integer
        Get
            Return mSo_tien
        End Get
        Set(ByVal value As Integer)
            mSo_tien = value
        End Set
    End Property


    Public Property Thu() As Boolean
        Get
            Return mThu
        End Get
        Set(ByVal value As Boolean)
            mThu = value
        End Set
    End Property


    Public Property Chi() As Boolean
        Get
            Return mChi
        End Get
        Set(ByVal value As Boolean)
            mChi = value
        End Set
    End Property


    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal value As String)
            mGhi_chu = value
        End Set
    End Property


    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property


    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property


    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property


    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

#End Region
End Class
