Namespace Entity
    ''' <summary>
    ''' One user event for the audit log (module, event kind, function, content, time, workstation,
    ''' user).
    ''' </summary>
    Public Class SuKienNguoiDung

#Region " Member Variables "
        ''' <summary>
        ''' The three Integer codes default to 0 until set; nothing in this class gives them meaning
        ''' or checks their range.
        ''' </summary>
        Private mID_phan_he As Integer = 0
        Private mSu_kien As Integer = 0
        Private mChuc_nang As Integer = 0
        ''' <summary>
        ''' The string fields start as "" rather than Nothing, so readers can use them without a
        ''' null check until someone assigns Nothing.
        ''' </summary>
        Private mNoi_dung As String = ""
        ''' <summary>
        ''' Has no initializer, so until it is set it holds the minimum value of Date rather than
        ''' the current time.
        ''' </summary>
        Private mThoi_diem As Date
        Private mMay_tram As String = ""
        Private mUserName As String = ""
#End Region

#Region " Properties "
        Public Property ID_phan_he() As Integer
            Get
                Return mID_phan_he
            End Get
            Set(ByVal Value As Integer)
                mID_phan_he = Value
            End Set
        End Property
        Public Property Su_kien() As Integer
            Get
                Return mSu_kien
            End Get
            Set(ByVal Value As Integer)
                mSu_kien = Value
            End Set
        End Property
        Public Property Chuc_nang() As Integer
            Get
                Return mChuc_nang
            End Get
            Set(ByVal Value As Integer)
                mChuc_nang = Value
            End Set
        End Property
        Public Property Noi_dung() As String
            Get
                Return mNoi_dung
            End Get
            Set(ByVal Value As String)
                mNoi_dung = Value
            End Set
        End Property
        ''' <summary>
        ''' Stored exactly as assigned; the class does not stamp the time itself.
        ''' </summary>
        Public Property Thoi_diem() As Date
            Get
                Return mThoi_diem
            End Get
            Set(ByVal Value As Date)
                mThoi_diem = Value
            End Set
        End Property
        Public Property May_tram() As String
            Get
                Return mMay_tram
            End Get
            Set(ByVal Value As String)
                mMay_tram = Value
            End Set
        End Property
        Public Property UserName() As String
            Get
                Return mUserName
            End Get
            Set(ByVal Value As String)
                mUserName = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
