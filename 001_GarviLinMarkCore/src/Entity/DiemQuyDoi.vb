Namespace Entity
    ''' <summary>
    ''' One band of the mark conversion table (course average range to letter grade and grade point)
    ''' that is also the table itself.
    ''' </summary>
    Public Class DiemQuyDoi

#Region " Member Variables "
        Private mID_xep_loai As Integer = 0
        Private mID_he As Integer = 0
        Private mXep_loai As String = ""
        Private mDiem_chu As String = ""
        Private mDiem_so As Double = 0
        Private mTu_diem As Double = 0
        Private mDen_diem As Double = 0
        Private mTich_luy As Boolean = False
        Private mDiemQuyDoi As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        Public Sub Add(ByVal obj As DiemQuyDoi)
            mDiemQuyDoi.Add(obj)
        End Sub

        ''' <summary>
        ''' Index of the band that holds the score: of the bands with Tu_diem &lt;= score &lt;= Den_diem
        ''' the one with the highest Tu_diem, so a score on a shared bound (8.5 in 7.0-8.5 and 8.5-10)
        ''' takes the higher band. ID_he &lt; 0 searches every band, otherwise only that system's.
        ''' Returns -1 when no band holds the score.
        ''' </summary>
        Private Function Tim_idx(ByVal TBCHP As Double, ByVal ID_he As Integer) As Integer
            Dim idx As Integer = -1
            For i As Integer = 0 To mDiemQuyDoi.Count - 1
                With CType(mDiemQuyDoi(i), DiemQuyDoi)
                    If (ID_he < 0 Or .ID_he = ID_he) And .Tu_diem <= TBCHP And .Den_diem >= TBCHP Then
                        If idx < 0 OrElse .Tu_diem > CType(mDiemQuyDoi(idx), DiemQuyDoi).Tu_diem Then idx = i
                    End If
                End With
            Next
            Return idx
        End Function
        ''' <summary>
        ''' Letter grade of the course average, or "" when no band holds it.
        ''' </summary>
        Public Function QuyDoiDiemChu(ByVal TBCHP As Double) As String
            Return QuyDoiDiemChu(-1, TBCHP)
        End Function
        Public Function QuyDoiDiemChu(ByVal ID_he As Integer, ByVal TBCHP As Double) As String
            Dim idx As Integer = Tim_idx(TBCHP, ID_he)
            If idx < 0 Then Return ""
            Return CType(mDiemQuyDoi(idx), DiemQuyDoi).Diem_chu
        End Function
        ''' <summary>
        ''' Grade point (4-point scale) of the course average, or 0 when no band holds it.
        ''' </summary>
        Public Function QuyDoiDiemSo(ByVal TBCHP As Double) As Double
            Return QuyDoiDiemSo(-1, TBCHP)
        End Function
        Public Function QuyDoiDiemSo(ByVal ID_he As Integer, ByVal TBCHP As Double) As Double
            Dim idx As Integer = Tim_idx(TBCHP, ID_he)
            If idx < 0 Then Return 0
            Return CType(mDiemQuyDoi(idx), DiemQuyDoi).Diem_so
        End Function
        ''' <summary>
        ''' Converts with the rows of the view (columns Tu_diem, Den_diem, Diem_chu, Diem_so) instead
        ''' of the list, by the same rule; no row holding the score gives "" and 0.
        ''' </summary>
        Public Sub QuyDoiDiemChuSo(ByVal TBC As Double, ByVal dvDiemQuyDoi As DataView, ByRef Diem_chu As String, ByRef Diem_so As Double)
            Dim Tu_diem_max As Double = 0
            Diem_chu = ""
            Diem_so = 0
            For i As Integer = 0 To dvDiemQuyDoi.Count - 1
                If CDbl(dvDiemQuyDoi(i)("Tu_diem")) <= TBC And CDbl(dvDiemQuyDoi(i)("Den_diem")) >= TBC Then
                    If Diem_chu = "" OrElse CDbl(dvDiemQuyDoi(i)("Tu_diem")) > Tu_diem_max Then
                        Tu_diem_max = CDbl(dvDiemQuyDoi(i)("Tu_diem"))
                        Diem_chu = dvDiemQuyDoi(i)("Diem_chu").ToString.Trim
                        Diem_so = CDbl(dvDiemQuyDoi(i)("Diem_so"))
                    End If
                End If
            Next
        End Sub

#Region " Properties "
        Public Property ID_xep_loai() As Integer
            Get
                Return mID_xep_loai
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai = Value
            End Set
        End Property
        Public Property ID_he() As Integer
            Get
                Return mID_he
            End Get
            Set(ByVal Value As Integer)
                mID_he = Value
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
        Public Property Diem_chu() As String
            Get
                Return mDiem_chu
            End Get
            Set(ByVal Value As String)
                mDiem_chu = Value
            End Set
        End Property
        Public Property Diem_so() As Double
            Get
                Return mDiem_so
            End Get
            Set(ByVal Value As Double)
                mDiem_so = Value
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
        Public Property Tich_luy() As Boolean
            Get
                Return mTich_luy
            End Get
            Set(ByVal Value As Boolean)
                mTich_luy = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
