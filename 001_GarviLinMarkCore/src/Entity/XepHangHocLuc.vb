Namespace Entity
    ''' <summary>
    ''' One academic standing band (cumulative average range to standing) that is also the list
    ''' of bands.
    ''' </summary>
    Public Class XepHangHocLuc

#Region " Member Variables "
        Private mID_xep_hang As Integer = 0
        Private mXep_hang As String = ""
        Private mXep_hang_en As String = ""
        Private mTu_diem As Double = 0
        Private mDen_diem As Double = 0
        Private mXepHangHocLuc As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        Public Sub Add(ByVal obj As XepHangHocLuc)
            mXepHangHocLuc.Add(obj)
        End Sub

        ''' <summary>
        ''' Index of the band holding the average: of the bands with Tu_diem &lt;= average &lt;= Den_diem
        ''' the one with the highest Tu_diem (the bounds are loaded unrounded and unwidened, so the
        ''' top bound itself belongs to the top band); -1 when no band holds it.
        ''' </summary>
        Private Function Tim_idx(ByVal TBCHT As Double) As Integer
            Dim idx As Integer = -1
            For i As Integer = 0 To mXepHangHocLuc.Count - 1
                With CType(mXepHangHocLuc(i), XepHangHocLuc)
                    If .Tu_diem <= TBCHT And .Den_diem >= TBCHT Then
                        If idx < 0 OrElse .Tu_diem > CType(mXepHangHocLuc(idx), XepHangHocLuc).Tu_diem Then idx = i
                    End If
                End With
            Next
            Return idx
        End Function
        ''' <summary>
        ''' Standing id for the cumulative average, 0 when no band holds it.
        ''' </summary>
        Public Function IDXepHangHocLuc(ByVal TBCHT As Double) As Integer
            Dim idx As Integer = Tim_idx(TBCHT)
            If idx < 0 Then Return 0
            Return CType(mXepHangHocLuc(idx), XepHangHocLuc).ID_xep_hang
        End Function
        ''' <summary>
        ''' Standing name for the cumulative average, "" when no band holds it.
        ''' </summary>
        Public Function TenXepHangHocLuc(ByVal TBCHT As Double) As String
            Dim idx As Integer = Tim_idx(TBCHT)
            If idx < 0 Then Return ""
            Return CType(mXepHangHocLuc(idx), XepHangHocLuc).Xep_hang
        End Function

#Region " Properties "
        Public Property ID_xep_hang() As Integer
            Get
                Return mID_xep_hang
            End Get
            Set(ByVal Value As Integer)
                mID_xep_hang = Value
            End Set
        End Property
        Public Property Xep_hang() As String
            Get
                Return mXep_hang
            End Get
            Set(ByVal Value As String)
                mXep_hang = Value
            End Set
        End Property
        Public Property Xep_hang_en() As String
            Get
                Return mXep_hang_en
            End Get
            Set(ByVal Value As String)
                mXep_hang_en = Value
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
