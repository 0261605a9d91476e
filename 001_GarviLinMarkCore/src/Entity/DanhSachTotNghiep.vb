' Extends DanhSachSinhVien with a flat record of read-write properties, each returning and
' assigning its own private field. None of them computes, validates, rounds or converts anything.
' No setter touches any field but its own. Related values therefore stay consistent only if the
' caller assigns them together: the several averages, the classification id, code and two texts,
' and the numbered term and subject slots. Only ID_sv overrides a base member, so it is the one
' property whose behaviour changes when the object is reached through a DanhSachSinhVien
' reference.
Namespace Entity
    ''' <summary>
    ''' Every field starts at a fixed default: strings empty, numbers zero, Locked False. A new
    ''' instance returns "" rather than Nothing from its String properties until a caller assigns
    ''' Nothing.
    ''' </summary>
    Public Class DanhSachTotNghiep
        Inherits DanhSachSinhVien

        ''' <summary>
        ''' Backing store for the overriding ID_sv property. The id is kept here rather than in
        ''' whatever the base class holds.
        ''' </summary>
        Private mID_sv As Integer = 0
        Private mLan_thu As Integer = 0
        ''' <summary>
        ''' Held as free text with no format check, so any string the caller supplies is stored and
        ''' returned unchanged.
        ''' </summary>
        Private mNam_hoc As String = ""
        Private mSo_hieu_bang As String = ""
        Private mSo_vao_so As String = ""
        Private mSo_quyet_dinh As String = ""
        ''' <summary>
        ''' The decision date and the diploma date below are kept as String, not as a date type.
        ''' Nothing parses them, so their format is whatever the caller wrote, and sorting or
        ''' comparing them works character by character rather than by calendar order.
        ''' </summary>
        Private mNgay_quyet_dinh As String = ""
        Private mNgay_cap_bang As String = ""
        ''' <summary>
        ''' The averages use Double and default to 0. An average that was never assigned reads the
        ''' same as a genuine 0.0, so callers cannot tell the two apart from this object alone.
        ''' </summary>
        Private mTBCHT_Toan_khoa As Double = 0
        Private mTBCHT_Mon_thuong As Double = 0
        ''' <summary>
        ''' Stored separately from mTBCHT_Mon_thuong. Setting one never recalculates the other, so
        ''' both must be assigned if both are read later.
        ''' </summary>
        Private mTBCHT4_Mon_thuong As Double = 0
        Private mTBCHT_Mon_TN As Double = 0
        Private mTBCHT_Mon_TN_LT As Double = 0
        Private mTBCHT_Mon_TN_TH As Double = 0
        ''' <summary>
        ''' mTBCHT_Tot_nghiep and mTBCHT_Tot_nghiep10 are two independent fields. For example,
        ''' setting TBCHT_Tot_nghiep to 3.2 leaves TBCHT_Tot_nghiep10 at its previous value, 0 on a
        ''' new object.
        ''' </summary>
        Private mTBCHT_Tot_nghiep As Double = 0
        Private mTBCHT_Nam_cuoi As Double = 0
        ''' <summary>
        ''' The classification is spread over four fields: this id, mMa_xep_loai,
        ''' mXep_loai_tot_nghiep and mXep_loai_tot_nghiep_en. Nothing links them, so updating the id
        ''' alone leaves the code and both texts unchanged.
        ''' </summary>
        Private mID_xep_loai As Integer = 0
        Private mMa_xep_loai As String = ""
        Private mXep_loai_tot_nghiep As String = ""
        Private mXep_loai_tot_nghiep_en As String = ""
        ''' <summary>
        ''' Plain Integer with no enumeration or range check. Any value, including negatives, is
        ''' accepted and returned as given.
        ''' </summary>
        Private mTrang_thai As Integer = 0
        Private mLy_do As String = ""
        ''' <summary>
        ''' Twelve separate per-term slots, Ky1 to Ky12, with no array or indexer behind them. Code
        ''' that walks the terms must name each property in turn, and terms that were never set read
        ''' as 0.
        ''' </summary>
        Private mTBCHT_Ky1 As Double = 0
        Private mTBCHT_Ky2 As Double = 0
        Private mTBCHT_Ky3 As Double = 0
        Private mTBCHT_Ky4 As Double = 0
        Private mTBCHT_Ky5 As Double = 0
        Private mTBCHT_Ky6 As Double = 0
        Private mTBCHT_Ky7 As Double = 0
        Private mTBCHT_Ky8 As Double = 0
        Private mTBCHT_Ky9 As Double = 0
        Private mTBCHT_Ky10 As Double = 0
        Private mTBCHT_Ky11 As Double = 0
        Private mTBCHT_Ky12 As Double = 0
        ''' <summary>
        ''' A numbered score slot and a numbered name slot are matched only by their suffix:
        ''' khoa_luan, TN1 to TN3, and DK1 to DK3. Nothing requires a score to be set with its name,
        ''' so one can be filled while the other stays at its default.
        ''' </summary>
        Private mTBCHP_Mon_khoa_luan As Double = 0
        Private mTBCHP_Mon_TN1 As Double = 0
        Private mTBCHP_Mon_TN2 As Double = 0
        Private mTBCHP_Mon_TN3 As Double = 0
        Private mTen_mon_khoa_luan As String = ""
        Private mTen_mon_TN1 As String = ""
        Private mTen_mon_TN2 As String = ""
        Private mTen_mon_TN3 As String = ""
        Private mTBCHP_Mon_DK1 As Double = 0
        Private mTBCHP_Mon_DK2 As Double = 0
        Private mTBCHP_Mon_DK3 As Double = 0
        Private mTen_mon_DK1 As String = ""
        Private mTen_mon_DK2 As String = ""
        Private mTen_mon_DK3 As String = ""
        ''' <summary>
        ''' Stored as a plain Integer, 0 until assigned, with no lookup or check.
        ''' </summary>
        Private mNganh As Integer = 0
        ''' <summary>
        ''' Double rather than Integer, so fractional totals such as 120.5 are kept as given.
        ''' </summary>
        Private mTong_so_tin_chi_tich_luy As Double = 0
        ''' <summary>
        ''' No range is enforced. Both 0.25 and 25 are accepted as they stand, so the scale is set
        ''' entirely by whoever fills this field.
        ''' </summary>
        Private mPhan_tram_thi_lai As Double = 0
        Private mTBCHT_Tot_nghiep10 As Double = 0
        ''' <summary>
        ''' Both of these are opaque strings to this class. They are stored and returned without
        ''' parsing.
        ''' </summary>
        Private mDieu_kien_xet As String = ""
        Private mDu_lieu_xet As String = ""
        Private mCreateUserName As String = ""
        Private mXep_loai_RL As String = ""
        ''' <summary>
        ''' Not compared with mTong_so_tin_chi_tich_luy anywhere in this class. Checking one against
        ''' the other is left to callers.
        ''' </summary>
        Private mSo_tin_chi_phai_hoan_thanh As Double = 0
        Private mLocked As Boolean = False

        ''' <summary>
        ''' Locked is only a stored flag. When it is True, every other setter in the class still
        ''' writes its field, so any locking rule has to be applied by the code that reads this
        ''' flag.
        ''' </summary>
        Property Locked() As Boolean
            Get
                Return mLocked
            End Get
            Set(ByVal value As Boolean)
                mLocked = value
            End Set
        End Property

        Property So_tin_chi_phai_hoan_thanh() As Double
            Get
                Return mSo_tin_chi_phai_hoan_thanh
            End Get
            Set(ByVal value As Double)
                mSo_tin_chi_phai_hoan_thanh = value
            End Set
        End Property


        ''' <summary>
        ''' Overrides the base property. Calls through a DanhSachSinhVien reference read and write
        ''' mID_sv here. The setter does not call MyBase, so any storage the base class keeps for
        ''' this id is not written through this property.
        ''' </summary>
        Overrides Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal Value As Integer)
                mID_sv = Value
            End Set
        End Property


        ''' <summary>
        ''' Starts at 0 and accepts any Integer. No sequence or uniqueness with Nam_hoc or ID_sv is
        ''' kept here.
        ''' </summary>
        Property Lan_thu() As Integer
            Get
                Return mLan_thu
            End Get
            Set(ByVal Value As Integer)
                mLan_thu = Value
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


        Property So_hieu_bang() As String
            Get
                Return mSo_hieu_bang
            End Get
            Set(ByVal Value As String)
                mSo_hieu_bang = Value
            End Set
        End Property


        Property So_vao_so() As String
            Get
                Return mSo_vao_so
            End Get
            Set(ByVal Value As String)
                mSo_vao_so = Value
            End Set
        End Property


        Property So_quyet_dinh() As String
            Get
                Return mSo_quyet_dinh
            End Get
            Set(ByVal Value As String)
                mSo_quyet_dinh = Value
            End Set
        End Property

        Property Ngay_quyet_dinh() As String
            Get
                Return mNgay_quyet_dinh
            End Get
            Set(ByVal Value As String)
                mNgay_quyet_dinh = Value
            End Set
        End Property
        Property Ngay_cap_bang() As String
            Get
                Return mNgay_cap_bang
            End Get
            Set(ByVal Value As String)
                mNgay_cap_bang = Value
            End Set
        End Property
        ''' <summary>
        ''' The value is returned exactly as assigned, with no rounding. For example, 7.456 set here
        ''' reads back as 7.456.
        ''' </summary>
        Property TBCHT_Toan_khoa() As Double
            Get
                Return mTBCHT_Toan_khoa
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Toan_khoa = Value
            End Set
        End Property


        Property TBCHT_Mon_thuong() As Double
            Get
                Return mTBCHT_Mon_thuong
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Mon_thuong = Value
            End Set
        End Property


        Property TBCHT4_Mon_thuong() As Double
            Get
                Return mTBCHT4_Mon_thuong
            End Get
            Set(ByVal Value As Double)
                mTBCHT4_Mon_thuong = Value
            End Set
        End Property


        ''' <summary>
        ''' TBCHT_Mon_TN, TBCHT_Mon_TN_LT and TBCHT_Mon_TN_TH are three separate fields. This getter
        ''' does not combine the other two.
        ''' </summary>
        Property TBCHT_Mon_TN() As Double
            Get
                Return mTBCHT_Mon_TN
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Mon_TN = Value
            End Set
        End Property


        Property TBCHT_Mon_TN_LT() As Double
            Get
                Return mTBCHT_Mon_TN_LT
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Mon_TN_LT = Value
            End Set
        End Property


        Property TBCHT_Mon_TN_TH() As Double
            Get
                Return mTBCHT_Mon_TN_TH
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Mon_TN_TH = Value
            End Set
        End Property


        ''' <summary>
        ''' Independent of TBCHT_Tot_nghiep10 and of ID_xep_loai. Changing this value does not
        ''' reclassify the record.
        ''' </summary>
        Property TBCHT_Tot_nghiep() As Double
            Get
                Return mTBCHT_Tot_nghiep
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Tot_nghiep = Value
            End Set
        End Property


        Property TBCHT_Nam_cuoi() As Double
            Get
                Return mTBCHT_Nam_cuoi
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Nam_cuoi = Value
            End Set
        End Property


        Property ID_xep_loai() As Integer
            Get
                Return mID_xep_loai
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai = Value
            End Set
        End Property

        ''' <summary>
        ''' Free-text code kept beside ID_xep_loai. The two are not synchronised.
        ''' </summary>
        Property Ma_xep_loai() As String
            Get
                Return mMa_xep_loai
            End Get
            Set(ByVal Value As String)
                mMa_xep_loai = Value
            End Set
        End Property


        ''' <summary>
        ''' Not derived from ID_xep_loai or Ma_xep_loai. The caller fills it.
        ''' </summary>
        Property Xep_loai_tot_nghiep() As String
            Get
                Return mXep_loai_tot_nghiep
            End Get
            Set(ByVal Value As String)
                mXep_loai_tot_nghiep = Value
            End Set
        End Property


        Property Trang_thai() As Integer
            Get
                Return mTrang_thai
            End Get
            Set(ByVal Value As Integer)
                mTrang_thai = Value
            End Set
        End Property


        ''' <summary>
        ''' Any string, including Nothing, is stored. The getter then returns exactly that, so after
        ''' an explicit Nothing assignment the "" default no longer holds.
        ''' </summary>
        Property Ly_do() As String
            Get
                Return mLy_do
            End Get
            Set(ByVal Value As String)
                mLy_do = Value
            End Set
        End Property


        ''' <summary>
        ''' The first of the twelve numbered term properties. Each one reads and writes only its own
        ''' field.
        ''' </summary>
        Property TBCHT_Ky1() As Double
            Get
                Return mTBCHT_Ky1
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky1 = Value
            End Set
        End Property


        Property TBCHT_Ky2() As Double
            Get
                Return mTBCHT_Ky2
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky2 = Value
            End Set
        End Property


        Property TBCHT_Ky3() As Double
            Get
                Return mTBCHT_Ky3
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky3 = Value
            End Set
        End Property


        Property TBCHT_Ky4() As Double
            Get
                Return mTBCHT_Ky4
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky4 = Value
            End Set
        End Property


        Property TBCHT_Ky5() As Double
            Get
                Return mTBCHT_Ky5
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky5 = Value
            End Set
        End Property


        Property TBCHT_Ky6() As Double
            Get
                Return mTBCHT_Ky6
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky6 = Value
            End Set
        End Property


        Property TBCHT_Ky7() As Double
            Get
                Return mTBCHT_Ky7
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky7 = Value
            End Set
        End Property


        Property TBCHT_Ky8() As Double
            Get
                Return mTBCHT_Ky8
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky8 = Value
            End Set
        End Property


        Property TBCHT_Ky9() As Double
            Get
                Return mTBCHT_Ky9
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky9 = Value
            End Set
        End Property


        Property TBCHT_Ky10() As Double
            Get
                Return mTBCHT_Ky10
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky10 = Value
            End Set
        End Property


        Property TBCHT_Ky11() As Double
            Get
                Return mTBCHT_Ky11
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky11 = Value
            End Set
        End Property


        Property TBCHT_Ky12() As Double
            Get
                Return mTBCHT_Ky12
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Ky12 = Value
            End Set
        End Property

        ''' <summary>
        ''' Pairs by suffix with Ten_mon_khoa_luan. Each side can be set without the other.
        ''' </summary>
        Property TBCHP_Mon_khoa_luan() As Double
            Get
                Return mTBCHP_Mon_khoa_luan
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_khoa_luan = Value
            End Set
        End Property

        ''' <summary>
        ''' TN1, TN2 and TN3 are fixed slots. A fourth value has nowhere to go without adding fields
        ''' and properties.
        ''' </summary>
        Property TBCHP_Mon_TN1() As Double
            Get
                Return mTBCHP_Mon_TN1
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_TN1 = Value
            End Set
        End Property


        Property TBCHP_Mon_TN2() As Double
            Get
                Return mTBCHP_Mon_TN2
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_TN2 = Value
            End Set
        End Property


        Property TBCHP_Mon_TN3() As Double
            Get
                Return mTBCHP_Mon_TN3
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_TN3 = Value
            End Set
        End Property


        Property Ten_mon_khoa_luan() As String
            Get
                Return mTen_mon_khoa_luan
            End Get
            Set(ByVal Value As String)
                mTen_mon_khoa_luan = Value
            End Set
        End Property

        Property Ten_mon_TN1() As String
            Get
                Return mTen_mon_TN1
            End Get
            Set(ByVal Value As String)
                mTen_mon_TN1 = Value
            End Set
        End Property


        Property Ten_mon_TN2() As String
            Get
                Return mTen_mon_TN2
            End Get
            Set(ByVal Value As String)
                mTen_mon_TN2 = Value
            End Set
        End Property


        Property Ten_mon_TN3() As String
            Get
                Return mTen_mon_TN3
            End Get
            Set(ByVal Value As String)
                mTen_mon_TN3 = Value
            End Set
        End Property


        ''' <summary>
        ''' DK1, DK2 and DK3 follow the same fixed three-slot pattern as the TN group. Their names
        ''' live in Ten_mon_DK1 to Ten_mon_DK3.
        ''' </summary>
        Property TBCHP_Mon_DK1() As Double
            Get
                Return mTBCHP_Mon_DK1
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_DK1 = Value
            End Set
        End Property


        Property TBCHP_Mon_DK2() As Double
            Get
                Return mTBCHP_Mon_DK2
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_DK2 = Value
            End Set
        End Property


        Property TBCHP_Mon_DK3() As Double
            Get
                Return mTBCHP_Mon_DK3
            End Get
            Set(ByVal Value As Double)
                mTBCHP_Mon_DK3 = Value
            End Set
        End Property


        Property Ten_mon_DK1() As String
            Get
                Return mTen_mon_DK1
            End Get
            Set(ByVal Value As String)
                mTen_mon_DK1 = Value
            End Set
        End Property


        Property Ten_mon_DK2() As String
            Get
                Return mTen_mon_DK2
            End Get
            Set(ByVal Value As String)
                mTen_mon_DK2 = Value
            End Set
        End Property


        Property Ten_mon_DK3() As String
            Get
                Return mTen_mon_DK3
            End Get
            Set(ByVal Value As String)
                mTen_mon_DK3 = Value
            End Set
        End Property

        Property Nganh() As Integer
            Get
                Return mNganh
            End Get
            Set(ByVal Value As Integer)
                mNganh = Value
            End Set
        End Property

        ''' <summary>
        ''' Returned as stored. No clamping to 0 to 100 or to 0 to 1 happens here.
        ''' </summary>
        Property Phan_tram_thi_lai() As Double
            Get
                Return mPhan_tram_thi_lai
            End Get
            Set(ByVal Value As Double)
                mPhan_tram_thi_lai = Value
            End Set
        End Property

        Property Tong_so_tin_chi_tich_luy() As Double
            Get
                Return mTong_so_tin_chi_tich_luy
            End Get
            Set(ByVal Value As Double)
                mTong_so_tin_chi_tich_luy = Value
            End Set
        End Property

        ''' <summary>
        ''' Kept apart from TBCHT_Tot_nghiep. Reading one after setting only the other returns the
        ''' unrelated stored value.
        ''' </summary>
        Property TBCHT_Tot_nghiep10() As Double
            Get
                Return mTBCHT_Tot_nghiep10
            End Get
            Set(ByVal Value As Double)
                mTBCHT_Tot_nghiep10 = Value
            End Set
        End Property

        ''' <summary>
        ''' Separate from Xep_loai_tot_nghiep. Setting one text does not fill the other.
        ''' </summary>
        Property Xep_loai_tot_nghiep_en() As String
            Get
                Return mXep_loai_tot_nghiep_en
            End Get
            Set(ByVal Value As String)
                mXep_loai_tot_nghiep_en = Value
            End Set
        End Property

        Property Dieu_kien_xet() As String
            Get
                Return mDieu_kien_xet
            End Get
            Set(ByVal Value As String)
                mDieu_kien_xet = Value
            End Set
        End Property

        Property Du_lieu_xet() As String
            Get
                Return mDu_lieu_xet
            End Get
            Set(ByVal Value As String)
                mDu_lieu_xet = Value
            End Set
        End Property


        ''' <summary>
        ''' Not filled automatically. It stays "" unless the caller assigns the user name.
        ''' </summary>
        Property CreateUserName() As String
            Get
                Return mCreateUserName
            End Get
            Set(ByVal Value As String)
                mCreateUserName = Value
            End Set
        End Property

        ''' <summary>
        ''' A third classification text, unrelated in this class to Xep_loai_tot_nghiep and its
        ''' English counterpart.
        ''' </summary>
        Property Xep_loai_RL() As String
            Get
                Return mXep_loai_RL
            End Get
            Set(ByVal Value As String)
                mXep_loai_RL = Value
            End Set
        End Property
    End Class
End Namespace
