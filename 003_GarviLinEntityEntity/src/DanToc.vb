''' <summary>
''' An ethnic group: its code and names.
''' </summary>
Public Class DanToc
#Region " Member Variables "
    ''' <summary>
    ''' All three fields are strings defaulting to "". There is no numeric key in this class, so
    ''' Ma_dan_toc is the only code it carries.
    ''' </summary>
    Private mMa_dan_toc As String = ""
    Private mDan_toc As String = ""
    Private mDan_toc_en As String = ""
#End Region

#Region " Properties "
    Public Property Ma_dan_toc() As String
        Get
            Return mMa_dan_toc
        End Get
        Set(ByVal Value As String)
            mMa_dan_toc = Value
        End Set
    End Property
    Public Property Dan_toc() As String
        Get
            Return mDan_toc
        End Get
        Set(ByVal Value As String)
            mDan_toc = Value
        End Set
    End Property
    ''' <summary>
    ''' Set independently of Dan_toc, and nothing here fills one from the other.
    ''' </summary>
    Public Property Dan_toc_en() As String
        Get
            Return mDan_toc_en
        End Get
        Set(ByVal Value As String)
            mDan_toc_en = Value
        End Set
    End Property
#End Region

End Class
