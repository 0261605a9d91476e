''' <summary>
''' Holds one record's values in memory as a plain mutable object with no methods beyond property
''' accessors, so there is no required call order and no shared state between instances. The Integer
''' key starts at 0 and every String field starts as an empty string rather than Nothing, so a
''' freshly constructed instance reads back "" for text. CreateDate and ModifyDate have no
''' initializer, so they hold the Date default (midnight, 1 January of year 1) until set. Each
''' setter stores its argument unchanged with no validation, trimming or null check, so a caller can
''' still assign Nothing to a string or a negative number to ID_thiet_bi.
''' </summary>
Public Class ThietBi
#Region " Member Variables "
	Private mID_thiet_bi As Integer = 0
    Private mMa_thiet_bi As String = ""
    Private mTen_thiet_bi As String = ""
    Private mDon_vi_tinh As String = ""
    Private mXuat_xu As String = ""
    Private mHang_san_xuat As String = ""
    Private mChung_loai As String = ""
	Private mCreateDate As DateTime
	Private mCreateUserName As String = ""
	Private mModifyDate As DateTime
	Private mModifyUserName As String = ""
#End Region

#Region " Properties "
	Property ID_thiet_bi() As Integer
		Get
			Return mID_thiet_bi
		End Get
		Set(ByVal Value As Integer)
			mID_thiet_bi = Value
		End Set
	End Property

    Property Ma_thiet_bi() As String
        Get
            Return mMa_thiet_bi
        End Get
        Set(ByVal Value As String)
            mMa_thiet_bi = Value
        End Set
    End Property

    Property Ten_thiet_bi() As String
        Get
            Return mTen_thiet_bi
        End Get
        Set(ByVal Value As String)
            mTen_thiet_bi = Value
        End Set
    End Property

    Property Don_vi_tinh() As String
        Get
            Return mDon_vi_tinh
        End Get
        Set(ByVal Value As String)
            mDon_vi_tinh = Value
        End Set
    End Property
    Property Xuat_xu() As String
        Get
            Return mXuat_xu
        End Get
        Set(ByVal Value As String)
            mXuat_xu = Value
        End Set
    End Property

    Property Hang_san_xuat() As String
        Get
            Return mHang_san_xuat
        End Get
        Set(ByVal Value As String)
            mHang_san_xuat = Value
        End Set
    End Property
    Property Chung_loai() As String
        Get
            Return mChung_loai
        End Get
        Set(ByVal Value As String)
            mChung_loai = Value
        End Set
    End Property

	Property CreateDate() As DateTime
		Get
			Return mCreateDate
		End Get
		Set(ByVal Value As DateTime)
			mCreateDate = Value
		End Set
	End Property

	Property CreateUserName() As String
		Get
			Return mCreateUserName
		End Get
		Set(ByVal Value As String)
			mCreateUserName = Value
		End Set
	End Property

	Property ModifyDate() As DateTime
		Get
			Return mModifyDate
		End Get
		Set(ByVal Value As DateTime)
			mModifyDate = Value
		End Set
	End Property

	Property ModifyUserName() As String
		Get
			Return mModifyUserName
		End Get
		Set(ByVal Value As String)
			mModifyUserName = Value
		End Set
	End Property
#End Region

End Class
