''' <summary>
''' Holds one record of four values, three whole numbers and one Double, each kept in a private
''' field and read or replaced through a public property that stores any value without checks;
''' instances share no state, and with no Equals override two instances with the same values still
''' compare unequal, by reference.
''' </summary>
Public Class BacLuong
#Region " Member Variables "
    Private mID_ngach_luong As Integer = 0
    Private mBac_luong As Integer = 0
    Private mHe_so_luong As Double = 0.0
    Private mPhan_tram_vuot_khung As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_ngach_luong() As Integer
        Get
            Return mID_ngach_luong
        End Get
        Set(ByVal Value As Integer)
            mID_ngach_luong = Value
        End Set
    End Property
    Public Property Bac_luong() As Integer
        Get
            Return mBac_luong
        End Get
        Set(ByVal Value As Integer)
            mBac_luong = Value
        End Set
    End Property
    Public Property He_so_luong() As Double
        Get
            Return mHe_so_luong
        End Get
        Set(ByVal Value As Double)
            mHe_so_luong = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer, so only whole numbers are stored; from code with Option Strict Off, assigning 7.5
    ''' rounds to the even neighbour 8 and assigning 6.5 gives 6.
    ''' </summary>
    Public Property Phan_tram_vuot_khung() As Integer
        Get
            Return mPhan_tram_vuot_khung
        End Get
        Set(ByVal value As Integer)
            mPhan_tram_vuot_khung = value
        End Set
    End Property
#End Region

End Class
