''' <summary>
''' A kind of certificate within a kind of further training, with its order.
''' </summary>
Public Class LoaiVanBang
#Region " Member Variables "
    ''' <summary>
    ''' ID_loai_boi_duong holds the key of the owning training kind. It stays 0 until assigned and
    ''' is not checked against any LoaiBoiDuong.
    ''' </summary>
    Private mID_loai_boi_duong As Integer = 0
    ''' <summary>
    ''' Thu_tu_loai_van_bang is a plain Integer, so duplicates and gaps are both accepted. Code that
    ''' sorts on it must decide how to order ties.
    ''' </summary>
    Private mThu_tu_loai_van_bang As Integer = 0
    Private mTen_loai_van_bang As String = ""
#End Region

#Region " Properties "
    Public Property ID_loai_boi_duong() As Integer
        Get
            Return mID_loai_boi_duong
        End Get
        Set(ByVal Value As Integer)
            mID_loai_boi_duong = Value
        End Set
    End Property
    Public Property Thu_tu_loai_van_bang() As Integer
        Get
            Return mThu_tu_loai_van_bang
        End Get
        Set(ByVal Value As Integer)
            mThu_tu_loai_van_bang = Value
        End Set
    End Property
    Public Property Ten_loai_van_bang() As String
        Get
            Return mTen_loai_van_bang
        End Get
        Set(ByVal Value As String)
            mTen_loai_van_bang = Value
        End Set
    End Property
#End Region

End Class
