' Gathers one mark record from scalar properties for ids, term, hours and flags, plus six
' sub-objects exposed through the ds-prefixed properties. Each sub-object is created by its field
' initializer when the Diem is constructed. A new Diem can therefore be read through those
' properties without a Nothing check, until a caller assigns Nothing. Every setter stores its
' value as given, and no setter other than Edited's changes the Edited flag, so code that relies
' on that flag must set it itself.
Namespace Entity
    ''' <summary>
    ''' New instances start with numbers 0, strings "", flags False, and one fresh instance of each
    ''' of the six sub-object types.
    ''' </summary>
    Public Class Diem

        Private mID_diem As Integer = 0
        ''' <summary>
        ''' Plain flag. Assigning any other property does not set it to True.
        ''' </summary>
        Private mEdited As Boolean = False
        ''' <summary>
        ''' String, unlike the Integer ids beside it, so an empty value is "" rather than 0.
        ''' </summary>
        Private mID_dv As String = ""
        Private mID_sv As Integer = 0
        Private mID_lop As Integer = 0
        Private mID_mon As Integer = 0
        ''' <summary>
        ''' Two independent flags. Both can be True at once, since no setter clears the other.
        ''' </summary>
        Private mMon_thuc_hanh As Boolean = False
        Private mMon_ly_thuyet_thuc_hanh As Boolean = False

        ''' <summary>
        ''' Both hour totals are Double and neither is derived from the other or from the period
        ''' counts below.
        ''' </summary>
        Private mSo_hoc_trinh As Double = 0.0
        Private mSo_hoc_trinh_thuc_hanh As Double = 0.0
        ''' <summary>
        ''' Nothing keeps mSo_tiet equal to mSo_tiet_ly_thuyet plus mSo_tiet_thuc_hanh. For example,
        ''' 45 with 30 and 15 matches, but 45 with 30 and 30 is accepted just the same.
        ''' </summary>
        Private mSo_tiet As Integer = 0
        Private mSo_tiet_ly_thuyet As Integer = 0
        Private mSo_tiet_thuc_hanh As Integer = 0
        ''' <summary>
        ''' Not bounded by mSo_tiet. A value larger than the total is stored unchanged.
        ''' </summary>
        Private mSo_tiet_nghi As Integer = 0
        Private mID_dt As Integer = 0
        Private mID_he As Integer = 0
        ''' <summary>
        ''' Starts at 0 and accepts any Integer. No check against Nam_hoc happens here.
        ''' </summary>
        Private mHoc_ky As Integer = 0
        Private mNam_hoc As String = ""
        Private mDiem_thuong_mon As Double = 0
        ''' <summary>
        ''' Integer here, not Boolean as in the list entity classes. Callers compare it against
        ''' numbers, and any Integer is accepted.
        ''' </summary>
        Private mLocked As Integer = 0
        Private mHoc_lai As Boolean = False
        Private mUserName As String = ""

        ''' <summary>
        ''' These initializers run as part of construction. Each Diem gets its own six sub-objects
        ''' rather than sharing one set across instances.
        ''' </summary>
        Private mDiemKhongThi As DiemKhongThi = New DiemKhongThi
        Private mDiemHocPhan As DiemHocPhan = New DiemHocPhan
        Private mDiemDanh As DiemDanh = New DiemDanh
        Private mDiemThanhPhan As DiemThanhPhan = New DiemThanhPhan
        Private mDiemThi As DiemThi = New DiemThi
        Private mDiemThucHanh As DiemThucHanh = New DiemThucHanh

        Property Mon_ly_thuyet_thuc_hanh() As Boolean
            Get
                Return mMon_ly_thuyet_thuc_hanh
            End Get
            Set(ByVal value As Boolean)
                mMon_ly_thuyet_thuc_hanh = value
            End Set
        End Property
        Property So_hoc_trinh() As Double
            Get
                Return mSo_hoc_trinh
            End Get
            Set(ByVal value As Double)
                mSo_hoc_trinh = value
            End Set
        End Property
        Property So_hoc_trinh_thuc_hanh() As Double
            Get
                Return mSo_hoc_trinh_thuc_hanh
            End Get
            Set(ByVal value As Double)
                mSo_hoc_trinh_thuc_hanh = value
            End Set
        End Property
        Property ID_diem() As Integer
            Get
                Return mID_diem
            End Get
            Set(ByVal Value As Integer)
                mID_diem = Value
            End Set
        End Property
        Property Edited() As Boolean
            Get
                Return mEdited
            End Get
            Set(ByVal Value As Boolean)
                mEdited = Value
            End Set
        End Property
        Property ID_dv() As String
            Get
                Return mID_dv
            End Get
            Set(ByVal Value As String)
                mID_dv = Value
            End Set
        End Property
        Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal Value As Integer)
                mID_sv = Value
            End Set
        End Property
        Property ID_lop() As Integer
            Get
                Return mID_lop
            End Get
            Set(ByVal Value As Integer)
                mID_lop = Value
            End Set
        End Property
        Property ID_mon() As Integer
            Get
                Return mID_mon
            End Get
            Set(ByVal Value As Integer)
                mID_mon = Value
            End Set
        End Property
        Property Mon_thuc_hanh() As Boolean
            Get
                Return mMon_thuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                mMon_thuc_hanh = Value
            End Set
        End Property
        Property So_tiet_nghi() As Integer
            Get
                Return mSo_tiet_nghi
            End Get
            Set(ByVal Value As Integer)
                mSo_tiet_nghi = Value
            End Set
        End Property
        Property So_tiet() As Integer
            Get
                Return mSo_tiet
            End Get
            Set(ByVal Value As Integer)
                mSo_tiet = Value
            End Set
        End Property
        Property So_tiet_ly_thuyet() As Integer
            Get
                Return mSo_tiet_ly_thuyet
            End Get
            Set(ByVal Value As Integer)
                mSo_tiet_ly_thuyet = Value
            End Set
        End Property
        Property So_tiet_thuc_hanh() As Integer
            Get
                Return mSo_tiet_thuc_hanh
            End Get
            Set(ByVal Value As Integer)
                mSo_tiet_thuc_hanh = Value
            End Set
        End Property
        Property ID_dt() As Integer
            Get
                Return mID_dt
            End Get
            Set(ByVal Value As Integer)
                mID_dt = Value
            End Set
        End Property
        Property ID_he() As Integer
            Get
                Return mID_he
            End Get
            Set(ByVal Value As Integer)
                mID_he = Value
            End Set
        End Property
        Property Hoc_ky() As Integer
            Get
                Return mHoc_ky
            End Get
            Set(ByVal Value As Integer)
                mHoc_ky = Value
            End Set
        End Property
        Property Nam_hoc() As String
            Get
                Return mNam_hoc
            End Get
            Set(ByVal Value As String)
                mNam_hoc = Value
            End Set
        End Property
        Property Hoc_lai() As Boolean
            Get
                Return mHoc_lai
            End Get
            Set(ByVal Value As Boolean)
                mHoc_lai = Value
            End Set
        End Property
        Property Diem_thuong_mon() As Double
            Get
                Return mDiem_thuong_mon
            End Get
            Set(ByVal Value As Double)
                mDiem_thuong_mon = Value
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored Integer without mapping it to a flag, so a value such as 2 comes back
        ''' as 2.
        ''' </summary>
        Property Locked() As Integer
            Get
                Return mLocked
            End Get
            Set(ByVal Value As Integer)
                mLocked = Value
            End Set
        End Property
        ''' <summary>
        ''' Not filled automatically. It stays "" unless the caller assigns it.
        ''' </summary>
        Property UserName() As String
            Get
                Return mUserName
            End Get
            Set(ByVal Value As String)
                mUserName = Value
            End Set
        End Property


        ''' <summary>
        ''' The setter replaces the held object outright. Afterwards the getter returns whatever was
        ''' assigned, including Nothing, and the instance created at construction is no longer
        ''' reachable through this Diem.
        ''' </summary>
        Property dsDiemKhongThi() As DiemKhongThi
            Get
                Return mDiemKhongThi
            End Get
            Set(ByVal Value As DiemKhongThi)
                mDiemKhongThi = Value
            End Set
        End Property
        ''' <summary>
        ''' Same replace-on-set behaviour as dsDiemKhongThi. Nothing merges the old and new values.
        ''' </summary>
        Property dsDiemHocPhan() As DiemHocPhan
            Get
                Return mDiemHocPhan
            End Get
            Set(ByVal Value As DiemHocPhan)
                mDiemHocPhan = Value
            End Set
        End Property
        Property dsDiemDanh() As DiemDanh
            Get
                Return mDiemDanh
            End Get
            Set(ByVal Value As DiemDanh)
                mDiemDanh = Value
            End Set
        End Property
        Property dsDiemThanhPhan() As DiemThanhPhan
            Get
                Return mDiemThanhPhan
            End Get
            Set(ByVal Value As DiemThanhPhan)
                mDiemThanhPhan = Value
            End Set
        End Property
        ''' <summary>
        ''' Returns the held DiemThi as is, with no copy or check.
        ''' </summary>
        Property dsDiemThi() As DiemThi
            Get
                Return mDiemThi
            End Get
            Set(ByVal Value As DiemThi)
                mDiemThi = Value
            End Set
        End Property


        ''' <summary>
        ''' The last of the six sub-object properties. Like the others, it is non-Nothing on a new
        ''' Diem until replaced.
        ''' </summary>
        Property dsDiemThucHanh() As DiemThucHanh
            Get
                Return mDiemThucHanh
            End Get
            Set(ByVal Value As DiemThucHanh)
                mDiemThucHanh = Value
            End Set
        End Property



    End Class

End Namespace
