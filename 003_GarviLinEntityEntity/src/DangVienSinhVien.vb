''' <summary>
''' A student who is a Communist Party member: the kind of membership and the date of admission.
''' </summary>
Public Class DangVienSinhVien
#Region " Member Variables "
    Private mID_sv As Integer = 0
    Private mDoi_tuong_dang As String = ""
    Private mNgay_ket_nap_dang As Date = Nothing
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property Doi_tuong_dang() As String
        Get
            Return mDoi_tuong_dang
        End Get
        Set(ByVal Value As String)
            mDoi_tuong_dang = Value
        End Set
    End Property
    Public Property Ngay_ket_nap_dang() As Date
        Get
            Return mNgay_ket_nap_dang
        End Get
        Set(ByVal Value As Date)
            mNgay_ket_nap_dang = Value
        End Set
    End Property
#End Region

End Class
