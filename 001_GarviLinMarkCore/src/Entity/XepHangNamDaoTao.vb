Namespace Entity
    ''' <summary>
    ''' One training-year band (accumulated credit range to year of study) that is also the list
    ''' of bands.
    ''' </summary>
    Public Class XepHangNamDaoTao

#Region " Member Variables "
        Private mID_xep_hang As Integer = 0
        Private mTu_tin_chi As Double = 0
        Private mDen_tin_chi As Double = 0
        Private mNam_thu As Integer = 0
        Private mXepHangNamDaoTao As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        Public Sub Add(ByVal obj As XepHangNamDaoTao)
            mXepHangNamDaoTao.Add(obj)
        End Sub

        ''' <summary>
        ''' The student's training year from the credits accumulated. Under regulation 81 the year
        ''' follows the programme's average credits per year M: below M is year 1, from M to below
        ''' 2M year 2, and so on (e.g. 65 credits with M = 30 is year 3). Under the other regulations
        ''' the credit bands decide (Tu_tin_chi &lt;= credits &lt;= Den_tin_chi, the band with the highest
        ''' Tu_tin_chi winning on a shared bound); when no band holds the credits, M decides as
        ''' above. Returns 0 when neither gives a year.
        ''' </summary>
        Public Function TinhNamDaoTao(ByVal So_tin_chi_tich_luy As Double, ByVal So_tin_chi_trung_binh_nam As Double, ByVal Quy_che As Integer) As Integer
            If Quy_che <> 81 Then
                Dim idx As Integer = -1
                For i As Integer = 0 To mXepHangNamDaoTao.Count - 1
                    With CType(mXepHangNamDaoTao(i), XepHangNamDaoTao)
                        If .Tu_tin_chi <= So_tin_chi_tich_luy And .Den_tin_chi >= So_tin_chi_tich_luy Then
                            If idx < 0 OrElse .Tu_tin_chi > CType(mXepHangNamDaoTao(idx), XepHangNamDaoTao).Tu_tin_chi Then idx = i
                        End If
                    End With
                Next
                If idx >= 0 Then Return CType(mXepHangNamDaoTao(idx), XepHangNamDaoTao).Nam_thu
            End If
            If So_tin_chi_trung_binh_nam > 0 Then Return CInt(Math.Floor(So_tin_chi_tich_luy / So_tin_chi_trung_binh_nam)) + 1
            Return 0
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
        Public Property Tu_tin_chi() As Double
            Get
                Return mTu_tin_chi
            End Get
            Set(ByVal Value As Double)
                mTu_tin_chi = Value
            End Set
        End Property
        Public Property Den_tin_chi() As Double
            Get
                Return mDen_tin_chi
            End Get
            Set(ByVal Value As Double)
                mDen_tin_chi = Value
            End Set
        End Property
        Public Property Nam_thu() As Integer
            Get
                Return mNam_thu
            End Get
            Set(ByVal Value As Integer)
                mNam_thu = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
