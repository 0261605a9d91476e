Namespace Entity
    ''' <summary>
    ''' One academic ranking band on the 10-point scale that is also the list of bands.
    ''' </summary>
    Public Class Xeploaihoctap_thangdiem10

#Region " Member Variables "
        Private mID_xep_loai As Integer = 0
        Private mMa_Xep_loai As String = ""
        Private mXep_loai As String = ""
        Private mXep_loai_en As String = ""
        Private mTu_diem As Double = 0
        Private mDen_diem As Double = 0
        Private mXeploaihoctap_thangdiem10 As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        Public Sub Add(ByVal obj As Xeploaihoctap_thangdiem10)
            mXeploaihoctap_thangdiem10.Add(obj)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mXeploaihoctap_thangdiem10.Count
            End Get
        End Property

        Default Public Property Item(ByVal idx As Integer) As Xeploaihoctap_thangdiem10
            Get
                Return CType(mXeploaihoctap_thangdiem10(idx), Xeploaihoctap_thangdiem10)
            End Get
            Set(ByVal Value As Xeploaihoctap_thangdiem10)
                mXeploaihoctap_thangdiem10(idx) = Value
            End Set
        End Property

        ''' <summary>
        ''' Ranges are half-open as in XepLoaiHocTap: Tu_diem is included and Den_diem is not (the
        ''' loaders widen a top bound of 10 to 10.1). Returns -1 when no band matches.
        ''' </summary>
        Public Function Tim_idx(ByVal TBCHT10 As Double) As Integer
            For i As Integer = 0 To mXeploaihoctap_thangdiem10.Count - 1
                If CType(mXeploaihoctap_thangdiem10(i), Xeploaihoctap_thangdiem10).Tu_diem <= TBCHT10 And CType(mXeploaihoctap_thangdiem10(i), Xeploaihoctap_thangdiem10).Den_diem > TBCHT10 Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' When no band matches, the caller gets an empty band with id 0, never Nothing.
        ''' </summary>
        Public Function XepLoaiHocTapThang10(ByVal TBCHT10 As Double) As Xeploaihoctap_thangdiem10
            Dim idx As Integer = Tim_idx(TBCHT10)
            If idx < 0 Then Return New Xeploaihoctap_thangdiem10
            Return CType(mXeploaihoctap_thangdiem10(idx), Xeploaihoctap_thangdiem10)
        End Function
        ''' <summary>
        ''' The band one step lower: the entry after the given band's id (bands are loaded from the
        ''' highest down). The last band, or an id not in the list, comes back unchanged.
        ''' </summary>
        Public Function HaBacXepLoaiThang10(ByVal objXepLoai As Xeploaihoctap_thangdiem10) As Xeploaihoctap_thangdiem10
            For i As Integer = 0 To mXeploaihoctap_thangdiem10.Count - 2
                If CType(mXeploaihoctap_thangdiem10(i), Xeploaihoctap_thangdiem10).ID_xep_loai = objXepLoai.ID_xep_loai Then
                    Return CType(mXeploaihoctap_thangdiem10(i + 1), Xeploaihoctap_thangdiem10)
                End If
            Next
            Return objXepLoai
        End Function

#Region " Properties "
        Public Property ID_xep_loai() As Integer
            Get
                Return mID_xep_loai
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai = Value
            End Set
        End Property
        Public Property Ma_Xep_loai() As String
            Get
                Return mMa_Xep_loai
            End Get
            Set(ByVal Value As String)
                mMa_Xep_loai = Value
            End Set
        End Property
        Public Property Xep_loai() As String
            Get
                Return mXep_loai
            End Get
            Set(ByVal Value As String)
                mXep_loai = Value
            End Set
        End Property
        Public Property Xep_loai_en() As String
            Get
                Return mXep_loai_en
            End Get
            Set(ByVal Value As String)
                mXep_loai_en = Value
            End Set
        End Property
        Public Property Tu_diem() As Double
            Get
                Return mTu_diem
            End Get
            Set(ByVal Value As Double)
                mTu_diem = Value
            End Set
        End Property
        Public Property Den_diem() As Double
            Get
                Return mDen_diem
            End Get
            Set(ByVal Value As Double)
                mDen_diem = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
