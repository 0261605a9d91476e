Namespace Entity
    ''' <summary>
    ''' One certificate ranking band (score range to band) that is also the list of bands.
    ''' </summary>
    Public Class XepLoaiChungChi

#Region " Member Variables "
        Private mID_xep_loai As Integer = 0
        Private mXep_loai As String = ""
        Private mXep_loai_en As String = ""
        Private mTu_diem As Double = 0
        Private mDen_diem As Double = 0
        Private mXepLoaiChungChi As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        Public Sub Add(ByVal obj As XepLoaiChungChi)
            mXepLoaiChungChi.Add(obj)
        End Sub

        ''' <summary>
        ''' Index of the band holding the score: of the bands with Tu_diem &lt;= score &lt;= Den_diem the
        ''' one with the highest Tu_diem, so a score on a shared bound takes the higher band; -1 when
        ''' no band holds it.
        ''' </summary>
        Private Function Tim_idx(ByVal Diem As Double) As Integer
            Dim idx As Integer = -1
            For i As Integer = 0 To mXepLoaiChungChi.Count - 1
                With CType(mXepLoaiChungChi(i), XepLoaiChungChi)
                    If .Tu_diem <= Diem And .Den_diem >= Diem Then
                        If idx < 0 OrElse .Tu_diem > CType(mXepLoaiChungChi(idx), XepLoaiChungChi).Tu_diem Then idx = i
                    End If
                End With
            Next
            Return idx
        End Function
        ''' <summary>
        ''' Band id for the score, 0 when no band holds it.
        ''' </summary>
        Public Function IDXepLoaiChungChi(ByVal Diem As Double) As Integer
            Dim idx As Integer = Tim_idx(Diem)
            If idx < 0 Then Return 0
            Return CType(mXepLoaiChungChi(idx), XepLoaiChungChi).ID_xep_loai
        End Function
        ''' <summary>
        ''' Band name for the score, "" when no band holds it.
        ''' </summary>
        Public Function l(ByVal Diem As Double) As String
            Dim idx As Integer = Tim_idx(Diem)
            If idx < 0 Then Return ""
            Return CType(mXepLoaiChungChi(idx), XepLoaiChungChi).Xep_loai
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
