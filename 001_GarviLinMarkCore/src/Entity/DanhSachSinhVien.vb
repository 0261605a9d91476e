Namespace Entity
    ''' <summary>
    ''' A student on a list (graduation list, bonus-point lists, ...): the lists inherit it and the
    ''' data access reads the student through it.
    ''' </summary>
    Public Class DanhSachSinhVien

#Region " Member Variables "
        Private mID_sv As Integer = 0
#End Region

#Region " Properties "
        ''' <summary>
        ''' Overridable, so a list that keeps its own ID_sv (DanhSachTotNghiep) answers through the
        ''' base type too.
        ''' </summary>
        Public Overridable Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal Value As Integer)
                mID_sv = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
