''' <summary>
''' Holds one record as four independent read/write properties: an Integer key, an Integer link and
''' three text values. Values are stored unchanged, and unassigned ones stay 0 or an empty string.
''' </summary>
Public Class ThongTinLuuTru

    Private mID_thong_tin_luu_tru As Integer = 0
    Public Property ID_thong_tin_luu_tru() As Integer
        Get
            Return mID_thong_tin_luu_tru
        End Get
        Set(ByVal value As Integer)
            mID_thong_tin_luu_tru = value
        End Set
    End Property

    ''' <summary>
    ''' Integer link by value only. Nothing here checks it, and it stays 0 until set.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Private mTen_kho As String = ""
    Public Property Ten_kho() As String
        Get
            Return mTen_kho
        End Get
        Set(ByVal value As String)
            mTen_kho = value
        End Set
    End Property

    Private mDia_chi_kho As String = ""
    Public Property Dia_chi_kho() As String
        Get
            Return mDia_chi_kho
        End Get
        Set(ByVal value As String)
            mDia_chi_kho = value
        End Set
    End Property

    Private mThong_tin_luu_tru As String = ""
    Public Property Thong_tin_luu_tru() As String
        Get
            Return mThong_tin_luu_tru
        End Get
        Set(ByVal value As String)
            mThong_tin_luu_tru = value
        End Set
    End Property

End Class
