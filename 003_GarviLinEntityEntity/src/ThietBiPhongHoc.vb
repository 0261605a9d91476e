''' <summary>
''' Holds one record's values in memory as a plain mutable object with only pass-through properties,
''' so callers fill and read it in any order. It carries three Integer keys, ID_thiet_bi_phong,
''' ID_phong and ID_thiet_bi, the last having the same name and type as the property on ThietBi.
''' So_luong, So_luong_hong and So_luong_thay_the all start at 0 and are stored independently, so no
''' setter compares them or rejects negatives. For example, setting So_luong to 5 and So_luong_hong
''' to 8 is accepted as is. Strings default to "", while CreateDate and ModifyDate default to the
''' Date minimum until assigned.
''' </summary>
Public Class ThietBiPhongHoc
#Region " Member Variables "
    Private mID_thiet_bi_phong As Integer = 0
    Private mID_phong As Integer = 0
    Private mID_thiet_bi As Integer = 0
	Private mSo_luong As Integer = 0
	Private mSo_luong_hong As Integer = 0
	Private mSo_luong_thay_the As Integer = 0
    Private mGhi_chu_thiet_bi As String = ""
	Private mCreateDate As DateTime
	Private mCreateUserName As String = ""
	Private mModifyDate As DateTime
	Private mModifyUserName As String = ""
#End Region

#Region " Properties "
    Property ID_thiet_bi_phong() As Integer
        Get
            Return mID_thiet_bi_phong
        End Get
        Set(ByVal Value As Integer)
            mID_thiet_bi_phong = Value
        End Set
    End Property
    Property ID_thiet_bi() As Integer
        Get
            Return mID_thiet_bi
        End Get
        Set(ByVal Value As Integer)
            mID_thiet_bi = Value
        End Set
    End Property

    Property ID_phong() As Integer
        Get
            Return mID_phong
        End Get
        Set(ByVal Value As Integer)
            mID_phong = Value
        End Set
    End Property

    Property So_luong() As Integer
        Get
            Return mSo_luong
        End Get
        Set(ByVal Value As Integer)
            mSo_luong = Value
        End Set
    End Property
    Property So_luong_hong() As Integer
        Get
            Return mSo_luong_hong
        End Get
        Set(ByVal Value As Integer)
            mSo_luong_hong = Value
        End Set
    End Property
    Property So_luong_thay_the() As Integer
        Get
            Return mSo_luong_thay_the
        End Get
        Set(ByVal Value As Integer)
            mSo_luong_thay_the = Value
        End Set
    End Property
    Property Ghi_chu_thiet_bi() As String
        Get
            Return mGhi_chu_thiet_bi
        End Get
        Set(ByVal Value As String)
            mGhi_chu_thiet_bi = Value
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
