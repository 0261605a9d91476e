''' <summary>
''' A kind of allowance: its code, name, coefficient and which group it belongs to.
''' </summary>
Public Class LoaiPhuCap
#Region " Member Variables "
    Private mMa_phu_cap As String = ""
    Private mTen_phu_cap As String = ""
    ''' <summary>
    ''' He_so_phu_cap is a Double that defaults to 0, and the setter accepts any value, negatives
    ''' included. Binary floating point cannot hold values such as 0.1 exactly, so equality tests on
    ''' this coefficient can fail.
    ''' </summary>
    Private mHe_so_phu_cap As Double = 0
    ''' <summary>
    ''' Chuc_vu, Uu_dai and Trach_nhiem are three independent Booleans, all False by default.
    ''' Nothing stops all three being True, or all False. A caller that expects an allowance kind to
    ''' sit in exactly one group has to check that itself.
    ''' </summary>
    Private mChuc_vu As Boolean = False
    Private mUu_dai As Boolean = False
    Private mTrach_nhiem As Boolean = False
#End Region

#Region " Properties "
    Public Property Ma_phu_cap() As String
        Get
            Return mMa_phu_cap
        End Get
        Set(ByVal Value As String)
            mMa_phu_cap = Value
        End Set
    End Property
    Public Property Ten_phu_cap() As String
        Get
            Return mTen_phu_cap
        End Get
        Set(ByVal Value As String)
            mTen_phu_cap = Value
        End Set
    End Property
    Public Property He_so_phu_cap() As Double
        Get
            Return mHe_so_phu_cap
        End Get
        Set(ByVal Value As Double)
            mHe_so_phu_cap = Value
        End Set
    End Property
    Public Property Chuc_vu() As Boolean
        Get
            Return mChuc_vu
        End Get
        Set(ByVal Value As Boolean)
            mChuc_vu = Value
        End Set
    End Property
    Public Property Uu_dai() As Boolean
        Get
            Return mUu_dai
        End Get
        Set(ByVal Value As Boolean)
            mUu_dai = Value
        End Set
    End Property
    Public Property Trach_nhiem() As Boolean
        Get
            Return mTrach_nhiem
        End Get
        Set(ByVal Value As Boolean)
            mTrach_nhiem = Value
        End Set
    End Property
#End Region

End Class
