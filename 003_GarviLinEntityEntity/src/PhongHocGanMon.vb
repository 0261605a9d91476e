''' <summary>
''' Extends MonHoc with one more Integer, ID_phong, which defaults to 0 behind a pass-through
''' property. Every other member comes from MonHoc.
''' </summary>
Public Class PhongHocGanMon
    Inherits MonHoc


    Private mID_phong As Integer = 0

    Public Property ID_phong() As Integer
        Get
            Return mID_phong
        End Get
        Set(ByVal Value As Integer)
            mID_phong = Value
        End Set
    End Property
End Class
