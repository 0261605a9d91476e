Imports System

''' <summary>
''' Every property is a plain field wrapper, so sums, balances and date order are computed and
''' checked by callers, never by this record.
''' </summary>
Public Class HopDongDaoTao
#Region "Declare"
    ''' <summary>
    ''' Zero is both the default and a value a caller can assign, so this class alone cannot tell an
    ''' ID that was never set from one set to 0.
    ''' </summary>
    Private mID_hd As Integer = 0
    ''' <summary>
    ''' String fields start as "" rather than Nothing, so calling Trim or Length on a fresh object
    ''' does not throw. Setters still accept Nothing, and that protection ends once a caller assigns
    ''' it.
    ''' </summary>
    Private mSo_HD As String = ""
    ''' <summary>
    ''' Date fields with no initializer (this one, Ngay_khai_giang, the four Han_thanh_toan_dot
    ''' dates, CreateDate, ModifyDate, Ngay_ket_thuc_hop_dong) start at Date.MinValue, 1/1/0001
    ''' midnight; compare against that value to tell an unset date from a real one.
    ''' </summary>
    Private mNgay_ky_hd As Date
    ''' <summary>
    ''' Ma_lop and Ten_lop are stored apart, and nothing links a code to its name. Changing one
    ''' leaves the other as it was.
    ''' </summary>
    Private mMa_lop As String = ""
    Private mTen_lop As String = ""
    Private mKhoa As String = ""
    Private mNgay_khai_giang As Date
    ''' <summary>
    ''' Address and phone are free text with no format check. Because the phone is a String, leading
    ''' zeros and a plus sign survive, which a numeric type would drop.
    ''' </summary>
    Private mDia_chi As String = ""
    Private mDien_thoai_lien_lac As String = ""
    ''' <summary>
    ''' So_hoc_vien and Muc_hoc_phi are Integer. Any product of them kept as Integer overflows past
    ''' 2,147,483,647: 50,000,000 times 50 is 2,500,000,000. With Visual Basic's default integer
    ''' checks, that raises OverflowException.
    ''' </summary>
    Private mSo_hoc_vien As Integer = 0
    ''' <summary>
    ''' Neither count nor fee rejects zero or negatives. A negative fee flows unchanged into any
    ''' total a caller builds from it.
    ''' </summary>
    Private mMuc_hoc_phi As Integer = 0
    ''' <summary>
    ''' Each extra amount has its own description string; the pairs are matched only by the 1 or 2
    ''' suffix.
    ''' </summary>
    Private mSo_tien_bo_sung1 As Integer = 0
    Private mDien_giai_bo_sung1 As String = ""
    ''' <summary>
    ''' The second extra amount is independent of the first. A caller summing both with the fee
    ''' keeps all three in Integer and meets the overflow limit noted above.
    ''' </summary>
    Private mSo_tien_bo_sung2 As Integer = 0
    Private mDien_giai_bo_sung2 As String = ""
    ''' <summary>
    ''' Thanh_toan_dot1 to 4 are Strings while Han_thanh_toan_dot1 to 4 are Dates; each pairs with
    ''' the one of the same suffix, and nothing stops an empty payment from having a set date or the
    ''' reverse.
    ''' </summary>
    Private mThanh_toan_dot1 As String = ""
    ''' <summary>
    ''' Payment installments 2 to 4 are optional in the same way as 1. An empty string is the only
    ''' "unset" marker, and nothing requires installments to be filled in order.
    ''' </summary>
    Private mThanh_toan_dot2 As String = ""
    Private mThanh_toan_dot3 As String = ""
    Private mThanh_toan_dot4 As String = ""
    ''' <summary>
    ''' The four deadlines need not increase. Dot2's date can be set before dot1's, and that order
    ''' is kept as given.
    ''' </summary>
    Private mHan_thanh_toan_dot1 As Date
    Private mHan_thanh_toan_dot2 As Date
    Private mHan_thanh_toan_dot3 As Date
    Private mHan_thanh_toan_dot4 As Date
    ''' <summary>
    ''' The amount owed here is an Integer, while the paid and remaining figures for the same party
    ''' are Strings further down. With 3,000,000 owed and "1000000" paid, nothing here fills in
    ''' "2000000"; the caller must compute it.
    ''' </summary>
    Private mSo_tien_tra_benA As Integer = 0
    Private mDien_giai_tra_benA As String = ""
    ''' <summary>
    ''' A free-text note with no length limit in this class. Any limit comes from wherever the
    ''' record is stored.
    ''' </summary>
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' Audit fields change only when a caller sets them; no setter here touches CreateDate or
    ''' ModifyDate.
    ''' </summary>
    Private mCreateUserName As String = ""
    ''' <summary>
    ''' Only the create and modify user names start as ""; their dates start at the unset Date
    ''' value. So a record can show a creator with no creation date.
    ''' </summary>
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date
    ''' <summary>
    ''' No initializer, so a new contract starts with False.
    ''' </summary>
    Private mThanh_ly_hop_dong As Boolean
    ''' <summary>
    ''' Holds the contract body as one unbounded string, independent of the structured fields above.
    ''' Editing an amount does not rewrite this text.
    ''' </summary>
    Private mNoi_dung_hop_dong As String = ""
    ''' <summary>
    ''' The end date and the settled flag are separate. A settled contract can still carry the unset
    ''' end date, and a set end date does not mark it settled.
    ''' </summary>
    Private mNgay_ket_thuc_hop_dong As Date
    ''' <summary>
    ''' These totals are Strings while the amounts above are Integers. Nothing keeps them in step,
    ''' so changing Muc_hoc_phi does not update Thanh_tien. Reading them back needs parsing, and the
    ''' "" default fails Integer.Parse.
    ''' </summary>
    Private mThanh_tien As String = ""
    Private mTong_thu As String = ""
    Private mDa_thanh_toan As String = ""
    Private mSo_tien_con_lai As String = ""
    Private mSo_tien_da_tra_benA As String = ""
    Private mSo_tien_con_lai_benA As String = ""


#End Region

#Region "Properties"
    Public Property ID_hd() As Integer
        Get
            Return mID_hd
        End Get
        Set(ByVal value As Integer)
            ' Like every setter in this class, this one stores the value as given. It raises no
            ' event, so a bound view or a cached total is not told of the change.
            mID_hd = value
        End Set
    End Property


    Public Property So_HD() As String
        Get
            Return mSo_HD
        End Get
        Set(ByVal value As String)
            ' The contract number is not checked for uniqueness or emptiness here. Two objects can
            ' hold the same So_HD.
            mSo_HD = value
        End Set
    End Property


    Public Property Ngay_ky_hd() As Date
        Get
            ' Date is a structure, so the getter hands back a copy. Changing the returned value
            ' leaves the stored signing date as it was.
            Return mNgay_ky_hd
        End Get
        Set(ByVal value As Date)
            mNgay_ky_hd = value
        End Set
    End Property


    Public Property Ma_lop() As String
        Get
            Return mMa_lop
        End Get
        Set(ByVal value As String)
            mMa_lop = value
        End Set
    End Property


    Public Property Ten_lop() As String
        Get
            Return mTen_lop
        End Get
        Set(ByVal value As String)
            mTen_lop = value
        End Set
    End Property


    Public Property Khoa() As String
        Get
            Return mKhoa
        End Get
        Set(ByVal value As String)
            mKhoa = value
        End Set
    End Property


    Public Property Ngay_khai_giang() As Date
        Get
            Return mNgay_khai_giang
        End Get
        Set(ByVal value As Date)
            ' The opening date is stored even if it falls before the signing date. Checking that
            ' order is the caller's job.
            mNgay_khai_giang = value
        End Set
    End Property


    Public Property Dia_chi() As String
        Get
            Return mDia_chi
        End Get
        Set(ByVal value As String)
            mDia_chi = value
        End Set
    End Property


    Public Property Dien_thoai_lien_lac() As String
        Get
            Return mDien_thoai_lien_lac
        End Get
        Set(ByVal value As String)
            mDien_thoai_lien_lac = value
        End Set
    End Property


    Public Property So_hoc_vien() As Integer
        Get
            Return mSo_hoc_vien
        End Get
        Set(ByVal value As Integer)
            ' Assigning the student count does not recompute Thanh_tien or Tong_thu. Those strings
            ' keep whatever text was last set until the caller sets them again.
            mSo_hoc_vien = value
        End Set
    End Property


    Public Property Muc_hoc_phi() As Integer
        Get
            Return mMuc_hoc_phi
        End Get
        Set(ByVal value As Integer)
            ' To form fee times students safely, widen first: CLng(Muc_hoc_phi) * So_hoc_vien.
            ' With 50,000,000 and 50, this gives 2,500,000,000 as a Long instead of overflowing.
            mMuc_hoc_phi = value
        End Set
    End Property


    Public Property So_tien_bo_sung1() As Integer
        Get
            Return mSo_tien_bo_sung1
        End Get
        Set(ByVal value As Integer)
            mSo_tien_bo_sung1 = value
        End Set
    End Property


    Public Property Dien_giai_bo_sung1() As String
        Get
            Return mDien_giai_bo_sung1
        End Get
        Set(ByVal value As String)
            mDien_giai_bo_sung1 = value
        End Set
    End Property


    Public Property So_tien_bo_sung2() As Integer
        Get
            Return mSo_tien_bo_sung2
        End Get
        Set(ByVal value As Integer)
            mSo_tien_bo_sung2 = value
        End Set
    End Property


    Public Property Dien_giai_bo_sung2() As String
        Get
            Return mDien_giai_bo_sung2
        End Get
        Set(ByVal value As String)
            mDien_giai_bo_sung2 = value
        End Set
    End Property


    Public Property Thanh_toan_dot1() As String
        Get
            Return mThanh_toan_dot1
        End Get
        Set(ByVal value As String)
            ' The installment is stored as text, so formatting is the caller's choice.
            ' Integer.Parse with its default style rejects "1,500,000" because thousands
            ' separators are not allowed, and it rejects "".
            mThanh_toan_dot1 = value
        End Set
    End Property


    Public Property Thanh_toan_dot2() As String
        Get
            Return mThanh_toan_dot2
        End Get
        Set(ByVal value As String)
            mThanh_toan_dot2 = value
        End Set
    End Property


    Public Property Thanh_toan_dot3() As String
        Get
            Return mThanh_toan_dot3
        End Get
        Set(ByVal value As String)
            mThanh_toan_dot3 = value
        End Set
    End Property


    Public Property Thanh_toan_dot4() As String
        Get
            Return mThanh_toan_dot4
        End Get
        Set(ByVal value As String)
            mThanh_toan_dot4 = value
        End Set
    End Property


    Public Property Han_thanh_toan_dot1() As Date
        Get
            Return mHan_thanh_toan_dot1
        End Get
        Set(ByVal value As Date)
            ' Setting a deadline does not touch the installment text with the same suffix.
            ' Clearing a payment means resetting both properties.
            mHan_thanh_toan_dot1 = value
        End Set
    End Property


    Public Property Han_thanh_toan_dot2() As Date
        Get
            Return mHan_thanh_toan_dot2
        End Get
        Set(ByVal value As Date)
            mHan_thanh_toan_dot2 = value
        End Set
    End Property


    Public Property Han_thanh_toan_dot3() As Date
        Get
            Return mHan_thanh_toan_dot3
        End Get
        Set(ByVal value As Date)
            mHan_thanh_toan_dot3 = value
        End Set
    End Property


    Public Property Han_thanh_toan_dot4() As Date
        Get
            Return mHan_thanh_toan_dot4
        End Get
        Set(ByVal value As Date)
            mHan_thanh_toan_dot4 = value
        End Set
    End Property


    Public Property So_tien_tra_benA() As Integer
        Get
            Return mSo_tien_tra_benA
        End Get
        Set(ByVal value As Integer)
            mSo_tien_tra_benA = value
        End Set
    End Property


    Public Property Dien_giai_tra_benA() As String
        Get
            Return mDien_giai_tra_benA
        End Get
        Set(ByVal value As String)
            mDien_giai_tra_benA = value
        End Set
    End Property


    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal value As String)
            mGhi_chu = value
        End Set
    End Property


    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property


    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property


    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            ' CreateDate keeps whatever Date the caller passes, including its Kind. Local and UTC
            ' values are stored without conversion.
            mCreateDate = value
        End Set
    End Property


    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property


    Public Property Thanh_ly_hop_dong() As Boolean
        Get
            Return mThanh_ly_hop_dong
        End Get
        Set(ByVal value As Boolean)
            ' Flipping this flag changes nothing else on the record. Amounts and dates stay as
            ' they were, whether the contract is settled or not.
            mThanh_ly_hop_dong = value
        End Set
    End Property


    Public Property Noi_dung_hop_dong() As String
        Get
            Return mNoi_dung_hop_dong
        End Get
        Set(ByVal value As String)
            mNoi_dung_hop_dong = value
        End Set
    End Property


    Public Property Ngay_ket_thuc_hop_dong() As Date
        Get
            Return mNgay_ket_thuc_hop_dong
        End Get
        Set(ByVal value As Date)
            mNgay_ket_thuc_hop_dong = value
        End Set
    End Property

    Public Property Thanh_tien() As String
        Get
            Return mThanh_tien
        End Get
        Set(ByVal value As String)
            ' Thanh_tien is returned exactly as last assigned. Before any assignment that is "",
            ' which callers reading it as a number must treat as missing rather than zero.
            mThanh_tien = value
        End Set
    End Property

    Public Property Tong_thu() As String
        Get
            Return mTong_thu
        End Get
        Set(ByVal value As String)
            mTong_thu = value
        End Set
    End Property


    Public Property Da_thanh_toan() As String
        Get
            Return mDa_thanh_toan
        End Get
        Set(ByVal value As String)
            mDa_thanh_toan = value
        End Set
    End Property


    Public Property So_tien_con_lai() As String
        Get
            Return mSo_tien_con_lai
        End Get
        Set(ByVal value As String)
            ' The remaining balance is not derived from Tong_thu and Da_thanh_toan. If a caller
            ' updates only one of the three, they can disagree.
            mSo_tien_con_lai = value
        End Set
    End Property


    Public Property So_tien_da_tra_benA() As String
        Get
            Return mSo_tien_da_tra_benA
        End Get
        Set(ByVal value As String)
            mSo_tien_da_tra_benA = value
        End Set
    End Property

    Public Property So_tien_con_lai_benA() As String
        Get
            Return mSo_tien_con_lai_benA
        End Get
        Set(ByVal value As String)
            ' Like the other balance strings, this one holds only what the caller last wrote. It
            ' is not tied to So_tien_tra_benA or So_tien_da_tra_benA.
            mSo_tien_con_lai_benA = value
        End Set
    End Property

#End Region
End Class
