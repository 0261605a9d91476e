''' <summary>
''' The institution: its names, code and contact details.
''' </summary>
Public Class DonVi
#Region " Member Variables "
    ''' <summary>
    ''' The class has ten fields, all Strings starting empty, so it holds text only and does no
    ''' parsing or validation of any of them.
    ''' </summary>
    Private mMa_don_vi As String = ""
    Private mTen_don_vi As String = ""
    Private mTen_don_vi_viet_tat As String = ""
    Private mTen_don_vi_cap_tren As String = ""
    Private mDia_chi_don_vi As String = ""
    ''' <summary>
    ''' So_dien_thoai_don_vi and Fax_don_vi are strings, so leading zeros, spaces and plus signs are
    ''' kept exactly as entered.
    ''' </summary>
    Private mSo_dien_thoai_don_vi As String = ""
    Private mFax_don_vi As String = ""
    ''' <summary>
    ''' Email_don_vi is not checked for form, and any text, including an empty string, is stored.
    ''' </summary>
    Private mEmail_don_vi As String = ""
    ''' <summary>
    ''' Ma_so_thue_don_vi is text rather than a number, so a value with a leading zero keeps it.
    ''' </summary>
    Private mMa_so_thue_don_vi As String = ""
    Private mGhi_chu_don_vi As String = ""
#End Region

#Region " Properties "
    ''' <summary>
    ''' Each getter returns the field as last stored; a setter given Nothing makes the getter return
    ''' Nothing rather than an empty string.
    ''' </summary>
    Public Property Ma_don_vi() As String
        Get
            Return mMa_don_vi
        End Get
        Set(ByVal Value As String)
            mMa_don_vi = Value
        End Set
    End Property
    Public Property Ten_don_vi() As String
        Get
            Return mTen_don_vi
        End Get
        Set(ByVal Value As String)
            mTen_don_vi = Value
        End Set
    End Property
    Public Property Ten_don_vi_viet_tat() As String
        Get
            Return mTen_don_vi_viet_tat
        End Get
        Set(ByVal Value As String)
            mTen_don_vi_viet_tat = Value
        End Set
    End Property
    ''' <summary>
    ''' Ten_don_vi_cap_tren is a plain name string, not a reference to another DonVi instance.
    ''' </summary>
    Public Property Ten_don_vi_cap_tren() As String
        Get
            Return mTen_don_vi_cap_tren
        End Get
        Set(ByVal Value As String)
            mTen_don_vi_cap_tren = Value
        End Set
    End Property
    Public Property Dia_chi_don_vi() As String
        Get
            Return mDia_chi_don_vi
        End Get
        Set(ByVal Value As String)
            mDia_chi_don_vi = Value
        End Set
    End Property
    Public Property So_dien_thoai_don_vi() As String
        Get
            Return mSo_dien_thoai_don_vi
        End Get
        Set(ByVal Value As String)
            mSo_dien_thoai_don_vi = Value
        End Set
    End Property
    Public Property Fax_don_vi() As String
        Get
            Return mFax_don_vi
        End Get
        Set(ByVal Value As String)
            mFax_don_vi = Value
        End Set
    End Property
    Public Property Email_don_vi() As String
        Get
            Return mEmail_don_vi
        End Get
        Set(ByVal Value As String)
            mEmail_don_vi = Value
        End Set
    End Property
    Public Property Ma_so_thue_don_vi() As String
        Get
            Return mMa_so_thue_don_vi
        End Get
        Set(ByVal Value As String)
            mMa_so_thue_don_vi = Value
        End Set
    End Property
    ''' <summary>
    ''' Ghi_chu_don_vi is free text with no length limit in the setter.
    ''' </summary>
    Public Property Ghi_chu_don_vi() As String
        Get
            Return mGhi_chu_don_vi
        End Get
        Set(ByVal Value As String)
            mGhi_chu_don_vi = Value
        End Set
    End Property
#End Region

End Class
