Namespace Entity
''' <summary>
''' A user's rights on one function of a module (htUsersQuyen).
''' </summary>
Public Class UsersQuyen
#Region " Member Variables "
    ''' <summary>
    ''' One object exists per function row returned by Load_UsersQuyen. This field names that
    ''' function.
    ''' </summary>
    Private mID_chuc_nang As Integer = 0
    ''' <summary>
    ''' Quyen_them, Quyen_sua and Quyen_xoa default to False, so an object built by hand grants
    ''' nothing until set. The three are independent, and none implies another.
    ''' </summary>
    Private mQuyen_them As Boolean = False
    Private mQuyen_sua As Boolean = False
    Private mQuyen_xoa As Boolean = False
#End Region

#Region " Properties "
    Public Property ID_chuc_nang() As Integer
        Get
            Return mID_chuc_nang
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_nang = Value
        End Set
    End Property
    Public Property Quyen_them() As Boolean
        Get
            Return mQuyen_them
        End Get
        Set(ByVal Value As Boolean)
            mQuyen_them = Value
        End Set
    End Property
    Public Property Quyen_sua() As Boolean
        Get
            Return mQuyen_sua
        End Get
        Set(ByVal Value As Boolean)
            mQuyen_sua = Value
        End Set
    End Property
    Public Property Quyen_xoa() As Boolean
        Get
            Return mQuyen_xoa
        End Get
        Set(ByVal Value As Boolean)
            mQuyen_xoa = Value
        End Set
    End Property
#End Region
End Class
End Namespace
