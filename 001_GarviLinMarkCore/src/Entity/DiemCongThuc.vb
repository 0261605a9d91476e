' Holds an integer key and two strings, each backed by a private field initialised to 0 or the
' empty string, so reading before any assignment returns those defaults rather than Nothing.
Imports System
Namespace Entity
Public Class DiemCongThuc

    Private mID_cong_thuc As Integer = 0
    Private mTen_cong_thuc As String = ""
    Private mCong_thuc_tinh_diem As String = ""

    Public Property ID_cong_thuc() As Integer
        Get
            Return mID_cong_thuc
        End Get
        Set(ByVal Value As Integer)
            mID_cong_thuc = Value
        End Set
    End Property
    Public Property Ten_cong_thuc() As String
        Get
            Return mTen_cong_thuc
        End Get
        Set(ByVal Value As String)
            mTen_cong_thuc = Value
        End Set
    End Property
    Public Property Cong_thuc_tinh_diem() As String
        Get
            Return mCong_thuc_tinh_diem
        End Get
        Set(ByVal Value As String)
            mCong_thuc_tinh_diem = Value
        End Set
    End Property

End Class
End Namespace
