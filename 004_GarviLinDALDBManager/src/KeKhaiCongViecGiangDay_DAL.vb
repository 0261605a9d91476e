' Wraps stored-procedure calls for teaching-workload entries, exam work, unit prices, class and
' overtime coefficients and class sessions, turning typed arguments or entity objects into
' parameter arrays. Reads go through UDB.SelectTableSP and hand back its DataTable unchanged,
' while writes go through UDB.ExecuteSP and hand back its Integer unchanged.
' CheckExist_KeKhaiCongViecGiangDay returns an ID_cv_gd value of the kind that
' Update_KeKhaiCongViecGiangDay, the two partial updates and Delete_KeKhaiCongViecGiangDay take as
' their key. The unit-price methods share a four-part key of Hoc_ky, Nam_hoc, ID_hoc_ham and
' ID_loai_lop. The only state these methods share is gDBType, whose value at call time picks the
' branch in every method that tests it.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.DAL.DBUtils
''' <summary>
''' Data access for teaching-workload entries, rates and coefficients. Each method reads gDBType
''' to choose SqlParameter ("@" names) or OracleParameter (":" names) and passes them to
''' GarviLin.Machine.UDB. Any exception is caught and thrown again, so callers see the same
''' exception object.
''' </summary>
Public Class KeKhaiCongViecGiangDay_DAL

#Region "------------------Ke khai Cong viec giang day--------------------"
    ''' <summary>
    ''' Passes no parameters and never tests gDBType, so the same procedure call runs whatever the
    ''' database type is; the DataTable comes straight from SelectTableSP.
    ''' </summary>
    Public Function Load_KeKhaiCongViecGiangDay_List() As DataTable
        Try
            Return GarviLin.Machine.UDB.SelectTableSP("sp_KeKhaiCongViecGiangDay_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends the three filters Hoc_ky, Nam_hoc and ID_khoa to the theory-hours summary procedure
    ''' and returns its table as is. Both branches fill the three slots in the same order and call
    ''' the same procedure name, so a change to the filter list has to be made in both arrays to
    ''' keep SQL Server and Oracle in step.
    ''' </summary>
    Public Function TongHopGioGiangDayLyThuyetKhoa(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                ' In Visual Basic, Dim p(2) sets the upper bound, not the length, so this array
                ' has three slots, 0 to 2; adding a fourth parameter means raising the bound to 3
                ' and filling p(3).
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioGiangDayLyThuyetKhoa", p)
            Else
                ' Same three values as the SQL branch, only the parameter class and name prefix
                ' differ; the array is declared inside the branch, so the two p variables never
                ' clash.
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioGiangDayLyThuyetKhoa", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same three-filter shape as the theory summary above but a different procedure; the SQL and
    ''' Oracle branches must be kept parallel in the same way.
    ''' </summary>
    Public Function TongHopGioGiangDayThucHanhKhoa(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioGiangDayThucHanhKhoa", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioGiangDayThucHanhKhoa", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up an existing entry by Hoc_ky, Nam_hoc, ID_lop and ID_cong_viec and returns the
    ''' ID_cv_gd of the first row found, or 0 when the table is empty. For example, rows carrying
    ''' ID_cv_gd 57 and 60 give 57, and no rows give 0. Only the SQL Server branch exists: with any
    ''' other gDBType no assignment runs and the function ends with the Integer default 0, which the
    ''' caller cannot tell apart from "not found".
    ''' </summary>
    Public Function CheckExist_KeKhaiCongViecGiangDay(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_lop As Integer, ByVal ID_cong_viec As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                ' Four slots, indices 0 to 3, one for each part of the lookup key.
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_lop", ID_lop)
                p(3) = New SqlParameter("@ID_cong_viec", ID_cong_viec)
                Dim Table As DataTable = GarviLin.Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecGiangDay_CheckExist", p)
                ' Only row 0 is read, so any further matching rows are ignored; if its ID_cv_gd is
                ' DBNull, CInt throws and the exception reaches the caller through the catch
                ' below.
                If Table.Rows.Count > 0 Then
                    ' Assigning to the function name sets the return value without leaving the
                    ' method; execution falls through to End Function.
                    CheckExist_KeKhaiCongViecGiangDay = CInt(Table.Rows(0)("ID_cv_gd"))
                Else
                    CheckExist_KeKhaiCongViecGiangDay = 0
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Passes the semester, school year and ID_khoa to the entry-load procedure and returns its
    ''' table; both database branches build the same three values.
    ''' </summary>
    Public Function Load_KeKhaiCongViecGiangDay(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecGiangDay_Load", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecGiangDay_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same three-filter call as the methods above, aimed at the lecturer payment procedure;
    ''' whatever columns that procedure returns reach the caller unchanged.
    ''' </summary>
    Public Function Load_ThanhToanGiangDayGiangVien(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdThanhToanGiangDayGiangVien_Load", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdThanhToanGiangDayGiangVien_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same three filters, sent to the exam-work load procedure; the SQL and Oracle arrays hold
    ''' identical values in identical order.
    ''' </summary>
    Public Function Load_KeKhaiCongViecThi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecThi_Load", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdKeKhaiCongViecThi_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same three filters, sent to the exam-hours summary procedure; a filter added here must go
    ''' into both arrays and raise both bounds.
    ''' </summary>
    Public Function Load_TongHopCongViecThi(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_khoa As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(2) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioThi", p)
            Else
                Dim p(2) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(2) = New OracleParameter(":ID_khoa", ID_khoa)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdTongHopGioThi", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "-------------------------Don gia------------------------"
    ''' <summary>
    ''' Both branches make the identical parameterless call, so the gDBType test does not change the
    ''' result; a database-specific change would go into one branch only.
    ''' </summary>
    Public Function Load_DonGia() As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdDonGia_Load")
            Else
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdDonGia_Load")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "-------------------------He so lop------------------------"
    ''' <summary>
    ''' Like Load_DonGia, both branches make the same parameterless call, so the result does not
    ''' depend on gDBType.
    ''' </summary>
    Public Function Load_HeSoLop() As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdHeSoLop_Load")
            Else
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdHeSoLop_Load")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "-------------------------He so ngoai gio------------------------"
    ''' <summary>
    ''' Again both branches are the same parameterless call; any rows, or an empty table, come
    ''' straight from the procedure.
    ''' </summary>
    Public Function Load_HeSoNgoaiGio() As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdHeSoNgoaiGio_Load")
            Else
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdHeSoNgoaiGio_Load")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "-------------------------Ca hoc------------------------"
    ''' <summary>
    ''' Takes a single ID_lop_tc; Dim p(0) declares a one-slot array, and each branch fills that
    ''' slot and calls the same session-load procedure.
    ''' </summary>
    Public Function Load_CaHoc(ByVal ID_lop_tc As Integer) As DataTable
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdCaHoc_Load", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_lop_tc", ID_lop_tc)
                Return GarviLin.Machine.UDB.SelectTableSP("sp_gdCaHoc_Load", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Ke khai cong viec giang day"
    ''' <summary>
    ''' Builds a new entry from obj with 32 values, from Hoc_ky through BT, and returns ExecuteSP's
    ''' Integer. No ID_cv_gd is sent, and the Don_gia fields and Thanh_tien that the full update
    ''' carries are absent, while He_so_ca is included. Only SQL Server is handled: with any other
    ''' gDBType nothing runs and the function returns 0.
    ''' </summary>
    Public Function Insert_KeKhaiCongViecGiangDay(ByVal obj As GarviLin.Entity.Entity.KeKhaiCongViecGiangDay) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                ' Dim p(31) gives 32 slots, 0 to 31; a new field is easiest to add at the end with
                ' a raised bound so the existing indexes stay put.
                Dim p(31) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                p(2) = New SqlParameter("@ID_he", obj.ID_he)
                p(3) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
                p(4) = New SqlParameter("@ID_cong_viec", obj.ID_cong_viec)
                p(5) = New SqlParameter("@ID_gv", obj.ID_gv)
                p(6) = New SqlParameter("@ID_lop", obj.ID_lop)
                p(7) = New SqlParameter("@Ten_lop", obj.Ten_lop)
                p(8) = New SqlParameter("@ID_loai_lop", obj.ID_loai_lop)
                p(9) = New SqlParameter("@ID_mon", obj.ID_mon)
                p(10) = New SqlParameter("@Ten_mon", obj.Ten_mon)
                p(11) = New SqlParameter("@So_tiet_LT", obj.So_tiet_LT)
                p(12) = New SqlParameter("@So_tiet_TH", obj.So_tiet_TH)
                p(13) = New SqlParameter("@So_sv", obj.So_sv)
                p(14) = New SqlParameter("@So_nhom", obj.So_nhom)
                p(15) = New SqlParameter("@So_sv_nhom", obj.So_sv_nhom)
                p(16) = New SqlParameter("@So_gio_LT", obj.So_gio_LT)
                p(17) = New SqlParameter("@So_gio_TH", obj.So_gio_TH)
                p(18) = New SqlParameter("@So_gio_phuc_vu_TH", obj.So_gio_phuc_vu_TH)
                p(19) = New SqlParameter("@ID_ngoai_gio", obj.ID_ngoai_gio)
                p(20) = New SqlParameter("@ID_ngoai_truong", obj.ID_ngoai_truong)
                p(21) = New SqlParameter("@Nguon_nhap_lieu", obj.Nguon_nhap_lieu)
                p(22) = New SqlParameter("@User_create", obj.User_create)
                p(23) = New SqlParameter("@Duyet_gv", obj.Duyet_gv)
                p(24) = New SqlParameter("@Duyet_khoa", obj.Duyet_khoa)
                p(25) = New SqlParameter("@User_duyet_khoa", obj.User_duyet_khoa)
                p(26) = New SqlParameter("@Duyet_phong", obj.Duyet_phong)
                p(27) = New SqlParameter("@User_duyet_phong", obj.User_duyet_phong)
                p(28) = New SqlParameter("@ID_khoa", obj.ID_khoa)
                p(29) = New SqlParameter("@He_so_lop", obj.He_so_lop)
                p(30) = New SqlParameter("@He_so_ca", obj.He_so_ca)
                ' BT fills the last slot, p(31), which matches the declared bound exactly; one
                ' more parameter needs p(32) and Dim p(32).
                p(31) = New SqlParameter("@BT", obj.BT)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDay_Insert", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rewrites an entry identified by the ID_cv_gd argument, not by any field of obj, sending 36
    ''' values. Next to the insert, it adds Don_gia, Don_gia_thuc_hanh, Don_gia_phuc_vu_thuc_hanh
    ''' and Thanh_tien but leaves out He_so_ca. Only SQL Server is handled; with any other gDBType
    ''' it returns 0 without calling the database.
    ''' </summary>
    Public Function Update_KeKhaiCongViecGiangDay(ByVal obj As GarviLin.Entity.Entity.KeKhaiCongViecGiangDay, ByVal ID_cv_gd As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(35) As SqlParameter
                ' The key takes slot 0, so every obj field sits one index higher than in the
                ' insert; copying a line between the two methods needs the index adjusted.
                p(0) = New SqlParameter("@ID_cv_gd", ID_cv_gd)
                p(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                p(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                p(3) = New SqlParameter("@ID_he", obj.ID_he)
                p(4) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
                p(5) = New SqlParameter("@ID_cong_viec", obj.ID_cong_viec)
                p(6) = New SqlParameter("@ID_gv", obj.ID_gv)
                p(7) = New SqlParameter("@ID_lop", obj.ID_lop)
                p(8) = New SqlParameter("@Ten_lop", obj.Ten_lop)
                p(9) = New SqlParameter("@ID_loai_lop", obj.ID_loai_lop)
                p(10) = New SqlParameter("@ID_mon", obj.ID_mon)
                p(11) = New SqlParameter("@Ten_mon", obj.Ten_mon)
                p(12) = New SqlParameter("@So_tiet_LT", obj.So_tiet_LT)
                p(13) = New SqlParameter("@So_tiet_TH", obj.So_tiet_TH)
                p(14) = New SqlParameter("@So_sv", obj.So_sv)
                p(15) = New SqlParameter("@So_nhom", obj.So_nhom)
                p(16) = New SqlParameter("@So_sv_nhom", obj.So_sv_nhom)
                p(17) = New SqlParameter("@So_gio_LT", obj.So_gio_LT)
                p(18) = New SqlParameter("@So_gio_TH", obj.So_gio_TH)
                p(19) = New SqlParameter("@So_gio_phuc_vu_TH", obj.So_gio_phuc_vu_TH)
                p(20) = New SqlParameter("@ID_ngoai_gio", obj.ID_ngoai_gio)
                p(21) = New SqlParameter("@ID_ngoai_truong", obj.ID_ngoai_truong)
                p(22) = New SqlParameter("@Nguon_nhap_lieu", obj.Nguon_nhap_lieu)
                p(23) = New SqlParameter("@User_create", obj.User_create)
                p(24) = New SqlParameter("@Duyet_gv", obj.Duyet_gv)
                p(25) = New SqlParameter("@Duyet_khoa", obj.Duyet_khoa)
                p(26) = New SqlParameter("@User_duyet_khoa", obj.User_duyet_khoa)
                p(27) = New SqlParameter("@Duyet_phong", obj.Duyet_phong)
                p(28) = New SqlParameter("@User_duyet_phong", obj.User_duyet_phong)
                p(29) = New SqlParameter("@ID_khoa", obj.ID_khoa)
                p(30) = New SqlParameter("@He_so_lop", obj.He_so_lop)
                p(31) = New SqlParameter("@Don_gia", obj.Don_gia)
                p(32) = New SqlParameter("@Don_gia_thuc_hanh", obj.Don_gia_thuc_hanh)
                p(33) = New SqlParameter("@Don_gia_phuc_vu_thuc_hanh", obj.Don_gia_phuc_vu_thuc_hanh)
                p(34) = New SqlParameter("@Thanh_tien", obj.Thanh_tien)
                ' BT closes the array at p(35), matching the bound of 35 declared above.
                p(35) = New SqlParameter("@BT", obj.BT)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDay_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Partial update that sends only nine values: the ID_cv_gd key plus ID_gv, ID_loai_lop,
    ''' So_tiet_LT, So_sv, So_gio_LT, So_gio_TH, He_so_lop and He_so_ca. None of obj's other fields
    ''' reach the procedure. It is SQL Server only and returns 0 for any other gDBType.
    ''' </summary>
    Public Function Update_KeKhaiCongViecGiangDayLyThuyet(ByVal obj As GarviLin.Entity.Entity.KeKhaiCongViecGiangDay, ByVal ID_cv_gd As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(8) As SqlParameter
                p(0) = New SqlParameter("@ID_cv_gd", ID_cv_gd)
                p(1) = New SqlParameter("@ID_gv", obj.ID_gv)
                p(2) = New SqlParameter("@ID_loai_lop", obj.ID_loai_lop)
                p(3) = New SqlParameter("@So_tiet_LT", obj.So_tiet_LT)
                p(4) = New SqlParameter("@So_sv", obj.So_sv)
                p(5) = New SqlParameter("@So_gio_LT", obj.So_gio_LT)
                ' So_gio_TH is sent here as well as by the practice update below, so either call
                ' can pass that value for the same ID_cv_gd.
                p(6) = New SqlParameter("@So_gio_TH", obj.So_gio_TH)
                p(7) = New SqlParameter("@He_so_lop", obj.He_so_lop)
                p(8) = New SqlParameter("@He_so_ca", obj.He_so_ca)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDayLyThuyet_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Partial update carrying five values: the key plus So_tiet_TH, So_nhom, So_sv_nhom and
    ''' So_gio_TH. It handles SQL Server only and returns 0 for other database types.
    ''' </summary>
    Public Function Update_KeKhaiCongViecGiangDayThucHanh(ByVal obj As GarviLin.Entity.Entity.KeKhaiCongViecGiangDay, ByVal ID_cv_gd As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(4) As SqlParameter
                p(0) = New SqlParameter("@ID_cv_gd", ID_cv_gd)
                p(1) = New SqlParameter("@So_tiet_TH", obj.So_tiet_TH)
                p(2) = New SqlParameter("@So_nhom", obj.So_nhom)
                p(3) = New SqlParameter("@So_sv_nhom", obj.So_sv_nhom)
                p(4) = New SqlParameter("@So_gio_TH", obj.So_gio_TH)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDayThucHanh_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes an entry by its ID_cv_gd key, such as the one CheckExist_KeKhaiCongViecGiangDay
    ''' returns. Unlike the insert and updates in this region, it has an Oracle branch, so both
    ''' database types reach the delete procedure.
    ''' </summary>
    Public Function Delete_KeKhaiCongViecGiangDay(ByVal ID_cv_gd As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                ' One slot, index 0, holds the key for the SQL call; the Oracle branch builds its
                ' own one-slot array.
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_cv_gd", ID_cv_gd)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDay_Delete", p)
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_cv_gd", ID_cv_gd)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdKeKhaiCongViecGiangDay_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Don gia"
    ''' <summary>
    ''' Inserts a unit-price row from obj with eleven values: the four key fields Hoc_ky, Nam_hoc,
    ''' ID_hoc_ham and ID_loai_lop, then seven price fields. No ID_don_gia is sent. Both branches
    ''' list the values in the same order and call the same procedure.
    ''' </summary>
    Public Function Insert_DonGia(ByVal obj As GarviLin.Entity.Entity.KeKhaiDonGia) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(10) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                p(2) = New SqlParameter("@ID_hoc_ham", obj.ID_hoc_ham)
                p(3) = New SqlParameter("@ID_loai_lop", obj.ID_loai_lop)
                p(4) = New SqlParameter("@Don_gia", obj.Don_gia)
                p(5) = New SqlParameter("@Don_gia_thuc_hanh", obj.Don_gia_thuc_hanh)
                p(6) = New SqlParameter("@Don_gia_phuc_vu_thuc_hanh", obj.Don_gia_phuc_vu_thuc_hanh)
                p(7) = New SqlParameter("@Don_gia_ra_de", obj.Don_gia_ra_de)
                p(8) = New SqlParameter("@Don_gia_coi_thi", obj.Don_gia_coi_thi)
                p(9) = New SqlParameter("@Don_gia_cham_bai", obj.Don_gia_cham_bai)
                p(10) = New SqlParameter("@Don_gia_chi_dao_thi", obj.Don_gia_chi_dao_thi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Insert", p)
            Else
                Dim p(10) As OracleParameter
                p(0) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                p(1) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                p(2) = New OracleParameter(":ID_hoc_ham", obj.ID_hoc_ham)
                p(3) = New OracleParameter(":ID_loai_lop", obj.ID_loai_lop)
                p(4) = New OracleParameter(":Don_gia", obj.Don_gia)
                p(5) = New OracleParameter(":Don_gia_thuc_hanh", obj.Don_gia_thuc_hanh)
                p(6) = New OracleParameter(":Don_gia_phuc_vu_thuc_hanh", obj.Don_gia_phuc_vu_thuc_hanh)
                p(7) = New OracleParameter(":Don_gia_ra_de", obj.Don_gia_ra_de)
                p(8) = New OracleParameter(":Don_gia_coi_thi", obj.Don_gia_coi_thi)
                p(9) = New OracleParameter(":Don_gia_cham_bai", obj.Don_gia_cham_bai)
                p(10) = New OracleParameter(":Don_gia_chi_dao_thi", obj.Don_gia_chi_dao_thi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Insert", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates a unit-price row. ID_don_gia and the seven price fields come from obj, but Hoc_ky,
    ''' Nam_hoc, ID_hoc_ham and ID_loai_lop come from the separate arguments, so obj's own values
    ''' for those four are never sent. For example, obj.Hoc_ky = 1 with a Hoc_ky argument of 2 sends
    ''' 2.
    ''' </summary>
    Public Function Update_DonGia(ByVal obj As GarviLin.Entity.Entity.KeKhaiDonGia, _
                                    ByVal Hoc_ky As Integer, _
                                    ByVal Nam_hoc As String, _
                                    ByVal ID_hoc_ham As Integer, _
                                    ByVal ID_loai_lop As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(11) As SqlParameter
                ' ID_don_gia takes slot 0 ahead of the four key arguments, which moves every price
                ' field one index above its position in Insert_DonGia.
                p(0) = New SqlParameter("@ID_don_gia", obj.ID_don_gia)
                p(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(3) = New SqlParameter("@ID_hoc_ham", ID_hoc_ham)
                p(4) = New SqlParameter("@ID_loai_lop", ID_loai_lop)
                p(5) = New SqlParameter("@Don_gia", obj.Don_gia)
                p(6) = New SqlParameter("@Don_gia_thuc_hanh", obj.Don_gia_thuc_hanh)
                p(7) = New SqlParameter("@Don_gia_phuc_vu_thuc_hanh", obj.Don_gia_phuc_vu_thuc_hanh)
                p(8) = New SqlParameter("@Don_gia_ra_de", obj.Don_gia_ra_de)
                p(9) = New SqlParameter("@Don_gia_coi_thi", obj.Don_gia_coi_thi)
                p(10) = New SqlParameter("@Don_gia_cham_bai", obj.Don_gia_cham_bai)
                p(11) = New SqlParameter("@Don_gia_chi_dao_thi", obj.Don_gia_chi_dao_thi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Update", p)
            Else
                ' The Oracle branch mirrors the SQL one slot for slot, including reading the key
                ' values from the arguments rather than obj.
                Dim p(11) As OracleParameter
                p(0) = New OracleParameter(":ID_don_gia", obj.ID_don_gia)
                p(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                p(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                p(3) = New OracleParameter(":ID_hoc_ham", ID_hoc_ham)
                p(4) = New OracleParameter(":ID_loai_lop", ID_loai_lop)
                p(5) = New OracleParameter(":Don_gia", obj.Don_gia)
                p(6) = New OracleParameter(":Don_gia_thuc_hanh", obj.Don_gia_thuc_hanh)
                p(7) = New OracleParameter(":Don_gia_phuc_vu_thuc_hanh", obj.Don_gia_phuc_vu_thuc_hanh)
                p(8) = New OracleParameter(":Don_gia_ra_de", obj.Don_gia_ra_de)
                p(9) = New OracleParameter(":Don_gia_coi_thi", obj.Don_gia_coi_thi)
                p(10) = New OracleParameter(":Don_gia_cham_bai", obj.Don_gia_cham_bai)
                p(11) = New OracleParameter(":Don_gia_chi_dao_thi", obj.Don_gia_chi_dao_thi)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Update", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by the four-part key Hoc_ky, Nam_hoc, ID_hoc_ham and ID_loai_lop, the same key
    ''' Update_DonGia takes as arguments. Only SQL Server is handled; with any other gDBType nothing
    ''' runs and 0 is returned.
    ''' </summary>
    Public Function Delete_DonGia(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_hoc_ham As Integer, ByVal ID_loai_lop As Integer) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_hoc_ham", ID_hoc_ham)
                p(3) = New SqlParameter("@ID_loai_lop", ID_loai_lop)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Delete", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes a source Hoc_ky and Nam_hoc pair and a target pair, the _new arguments, to the copy
    ''' procedure; what it does with the two pairs is decided there. It is SQL Server only and
    ''' returns 0 otherwise.
    ''' </summary>
    Public Function Copy_DonGia(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Hoc_ky_new As Integer, ByVal Nam_hoc_new As String) As Integer
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@Hoc_ky_new", Hoc_ky_new)
                p(3) = New SqlParameter("@Nam_hoc_new", Nam_hoc_new)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_gdDonGia_Copy", p)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the check procedure returns at least one row for the four-part key, and
    ''' False for an empty table; the row contents are never read. With a gDBType other than SQL, no
    ''' branch runs and the function returns the Boolean default False, the same answer as "not
    ''' found".
    ''' </summary>
    Public Function CheckExist_DonGia(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_hoc_ham As Integer, ByVal ID_loai_lop As Integer) As Boolean
        Try
            If gDBType = DBClass.DBType.SQL Then
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                p(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                p(2) = New SqlParameter("@ID_hoc_ham", ID_hoc_ham)
                p(3) = New SqlParameter("@ID_loai_lop", ID_loai_lop)
                Dim Table As DataTable = GarviLin.Machine.UDB.SelectTableSP("sp_gdDonGia_CheckExist", p)
                ' Only the row count matters here, so a procedure that returns one row or several
                ' gives the same True.
                If Table.Rows.Count > 0 Then
                    CheckExist_DonGia = True
                Else
                    CheckExist_DonGia = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
