Namespace Entity
    ''' <summary>
    ''' One awarded scholarship of a term: the student, the scholarship band, the study and policy
    ''' amounts, and the plan it was reviewed under.
    ''' </summary>
    Public Class DanhSachHocBong

#Region " Member Variables "
        ''' <summary>
        ''' XetHocBongDAL.Insert_DanhSachHocBong binds each of these nine fields to one
        ''' stored-procedure parameter. A field left unset is sent as its default, 0 or "".
        ''' </summary>
        Private mID_sv As Integer = 0
        Private mID_phan_bo As Integer = 0
        Private mID_xep_loai_hb As Integer = 0
        Private mHB_HT As Double = 0
        Private mHB_CS As Double = 0
        Private mHoc_ky As Integer = 0
        ''' <summary>
        ''' Hoc_ky, Nam_hoc and Phuong_an_xet are also the values that Delete_DanhSachHocBong takes
        ''' as parameters.
        ''' </summary>
        Private mNam_hoc As String = ""
        Private mPhuong_an_xet As Integer = 0
        Private mGhi_chu As String = ""
#End Region

#Region " Properties "
        ''' <summary>
        ''' The setters store values as given and check nothing, such as ID ranges or negative
        ''' amounts.
        ''' </summary>
        Public Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal Value As Integer)
                mID_sv = Value
            End Set
        End Property
        Public Property ID_phan_bo() As Integer
            Get
                Return mID_phan_bo
            End Get
            Set(ByVal Value As Integer)
                mID_phan_bo = Value
            End Set
        End Property
        Public Property ID_xep_loai_hb() As Integer
            Get
                Return mID_xep_loai_hb
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai_hb = Value
            End Set
        End Property
        Public Property HB_HT() As Double
            Get
                Return mHB_HT
            End Get
            Set(ByVal Value As Double)
                mHB_HT = Value
            End Set
        End Property
        Public Property HB_CS() As Double
            Get
                Return mHB_CS
            End Get
            Set(ByVal Value As Double)
                mHB_CS = Value
            End Set
        End Property
        Public Property Hoc_ky() As Integer
            Get
                Return mHoc_ky
            End Get
            Set(ByVal Value As Integer)
                mHoc_ky = Value
            End Set
        End Property
        Public Property Nam_hoc() As String
            Get
                Return mNam_hoc
            End Get
            Set(ByVal Value As String)
                mNam_hoc = Value
            End Set
        End Property
        Public Property Phuong_an_xet() As Integer
            Get
                Return mPhuong_an_xet
            End Get
            Set(ByVal Value As Integer)
                mPhuong_an_xet = Value
            End Set
        End Property
        Public Property Ghi_chu() As String
            Get
                Return mGhi_chu
            End Get
            Set(ByVal Value As String)
                mGhi_chu = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
