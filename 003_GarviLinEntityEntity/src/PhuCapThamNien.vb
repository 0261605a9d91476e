''' <summary>
''' Holds one record as read/write properties, each over a private field: Integer keys and links, a
''' Double coefficient, a Date and an Integer amount, plus four audit values. No property computes
''' or checks another, so the coefficient and the amount change only when a caller assigns them.
''' Unassigned values keep their defaults: 0, an empty string, or Date.MinValue.
''' </summary>
Public Class PhuCapThamNien
    Private mID_phu_cap_tham_nien As Integer = 0
    Public Property ID_phu_cap_tham_nien() As Integer
        Get
            Return mID_phu_cap_tham_nien
        End Get
        Set(ByVal value As Integer)
            mID_phu_cap_tham_nien = value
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

    ''' <summary>
    ''' Integer link stored by value only, 0 until assigned.
    ''' </summary>
    Private mID_chuc_danh As Integer = 0
    Public Property ID_chuc_danh() As Integer
        Get
            Return mID_chuc_danh
        End Get
        Set(ByVal value As Integer)
            mID_chuc_danh = value
        End Set
    End Property

    ''' <summary>
    ''' A Double, while the amount below is an Integer. Nothing here derives one from the other, so
    ''' updating the coefficient leaves the amount untouched.
    ''' </summary>
    Private mHe_so_phu_cap_tham_nien As Double = 0
    Public Property He_so_phu_cap_tham_nien() As Double
        Get
            Return mHe_so_phu_cap_tham_nien
        End Get
        Set(ByVal value As Double)
            mHe_so_phu_cap_tham_nien = value
        End Set
    End Property

    ''' <summary>
    ''' Never initialised, so it reads as Date.MinValue until a caller sets it.
    ''' </summary>
    Private mNgay_huong_phu_cap_tham_nien As Date
    Public Property Ngay_huong_phu_cap_tham_nien() As Date
        Get
            Return mNgay_huong_phu_cap_tham_nien
        End Get
        Set(ByVal value As Date)
            mNgay_huong_phu_cap_tham_nien = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer, so fractions cannot be held. Converting a larger number with CInt throws
    ''' OverflowException above 2,147,483,647.
    ''' </summary>
    Private mSo_tien_phu_cap_tham_nien As Integer = 0
    Public Property So_tien_phu_cap_tham_nien() As Integer
        Get
            Return mSo_tien_phu_cap_tham_nien
        End Get
        Set(ByVal value As Integer)
            mSo_tien_phu_cap_tham_nien = value
        End Set
    End Property

    ''' <summary>
    ''' The audit user names and dates are plain values that nothing here stamps. They keep "" and
    ''' Date.MinValue until a caller assigns them.
    ''' </summary>
    Private mCreateUserName As String = ""
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Private mModifyUserName As String = ""
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Private mCreateDate As Date
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    Private mModifyDate As Date
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property
End Class
