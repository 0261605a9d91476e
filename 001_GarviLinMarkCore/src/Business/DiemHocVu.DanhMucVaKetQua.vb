' Loads ranking catalogues into the class's lists, fetches score and registration tables through
' data-access objects, and writes or deletes the results of academic-status reviews. Every method
' creates its own DiemHocVu_DAL or DiemTongHopDAL object for each call, so no connection or DAL
' state is shared between calls. The catalogue loaders append to dsXepHangTotNghiep,
' dsXepHangTotNghiepThangDiem10 and dsXepHangNamDaoTao, and two of them filter by mID_he, so that
' field must be set before they run. Option Strict Off lets raw DataRow values be assigned to
' typed properties and passed to Math.Round through late-bound conversion.
Option Strict Off

Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity
Imports GarviLin.CalcEngine

Namespace Business
    Public Partial Class DiemHocVu

#Region " Khai báo các biến "

#End Region

#Region " Hàm load các danh mục "

        ''' <summary>
        ''' Builds the graduation ranking bands for the current mID_he, one XepHangTotNghiep per
        ''' visible row, in the view's row order.
        ''' </summary>
        Private Sub Load_XepHangTotNghiep()

            Dim objHocVu As New DiemHocVu_DAL()
            Dim dvXepHang As DataView = objHocVu.Load_XepHangTotNghiep.DefaultView
            ' The filter is text built from mID_he, so the Count and the row indexes in the loop
            ' below refer only to rows of that ID_he; if no rows match, the loop does not run and
            ' the list is left as it was.
            dvXepHang.RowFilter = "ID_he=" & mID_he.ToString()
            Dim row As Integer
            Dim objXepHangTotNghiep As XepHangTotNghiep
            For row = 0 To dvXepHang.Count - 1
                objXepHangTotNghiep = New XepHangTotNghiep
                objXepHangTotNghiep.ID_xep_hang = dvXepHang(row)("ID_xep_hang")
                objXepHangTotNghiep.Ma_xep_hang = dvXepHang(row)("Ma_xep_hang").ToString()
                ' Only the Tu_diem/Den_diem bounds are rounded to 2 decimals (for example 3.2049
                ' becomes 3.2); the thang10 bounds below are copied without rounding.
                objXepHangTotNghiep.Tu_diem = Math.Round(dvXepHang(row)("Tu_diem"), 2)
                objXepHangTotNghiep.Den_diem = Math.Round(dvXepHang(row)("Den_diem"), 2)
                objXepHangTotNghiep.Tu_diem_thang10 = dvXepHang(row)("Tu_diem_thang10")
                objXepHangTotNghiep.Den_diem_thang10 = dvXepHang(row)("Den_diem_thang10")
                ' Text columns go through ToString, so a database null becomes an empty string
                ' instead of failing the assignment.
                objXepHangTotNghiep.Xep_hang = dvXepHang(row)("Xep_hang").ToString()
                objXepHangTotNghiep.Xep_hang_En = dvXepHang(row)("Xep_hang_En").ToString()
                ' The list is only added to and never cleared here, so a second call appends a
                ' second copy of every band.
                dsXepHangTotNghiep.Add(objXepHangTotNghiep)
            Next

        End Sub

        ''' <summary>
        ''' Does the same mapping as Load_XepHangTotNghiep but from the 10-point table and without
        ''' thang10 columns, appending to dsXepHangTotNghiepThangDiem10 under the same ID_he filter
        ''' and with the same append-only behaviour.
        ''' </summary>
        Private Sub Load_XepHangTotNghiepThangDiem10()

            Dim objHocVu As New DiemHocVu_DAL()
            Dim dvXepHang As DataView = objHocVu.Load_XepHangTotNghiepThangDiem10.DefaultView
            dvXepHang.RowFilter = "ID_he=" & mID_he.ToString()
            Dim row As Integer
            Dim objXepHang As XepHangTotNghiepThangDiem10
            For row = 0 To dvXepHang.Count - 1
                objXepHang = New XepHangTotNghiepThangDiem10
                objXepHang.ID_xep_hang = dvXepHang(row)("ID_xep_hang")
                objXepHang.Ma_xep_hang = dvXepHang(row)("Ma_xep_hang").ToString()
                objXepHang.Tu_diem = Math.Round(dvXepHang(row)("Tu_diem"), 2)
                objXepHang.Den_diem = Math.Round(dvXepHang(row)("Den_diem"), 2)
                objXepHang.Xep_hang = dvXepHang(row)("Xep_hang").ToString()
                objXepHang.Xep_hang_En = dvXepHang(row)("Xep_hang_En").ToString()
                dsXepHangTotNghiepThangDiem10.Add(objXepHang)
            Next

        End Sub

        ''' <summary>
        ''' Maps each Tu_tin_chi..Den_tin_chi credit range to its Nam_thu value; unlike the two
        ''' loaders above it reads every row of the table with no ID_he filter and appends to
        ''' dsXepHangNamDaoTao.
        ''' </summary>
        Private Sub Load_XepHangNamDaoTao()

            Dim objHocVu As New DiemTongHopDAL()
            Dim dsData As DataTable = objHocVu.Load_XepHangNamDaoTao
            Dim row As Integer
            Dim objXepHangNamDaoTao As XepHangNamDaoTao
            For row = 0 To dsData.Rows.Count - 1
                objXepHangNamDaoTao = New XepHangNamDaoTao
                objXepHangNamDaoTao.ID_xep_hang = dsData.Rows(row)("ID_xep_hang")
                objXepHangNamDaoTao.Tu_tin_chi = dsData.Rows(row)("Tu_tin_chi")
                objXepHangNamDaoTao.Den_tin_chi = dsData.Rows(row)("Den_tin_chi")
                objXepHangNamDaoTao.Nam_thu = dsData.Rows(row)("Nam_thu")
                dsXepHangNamDaoTao.Add(objXepHangNamDaoTao)
            Next

        End Sub

#End Region

#Region " Hàm lấy danh sách điểm của các tác vụ xét học vụ (không sử dụng) "

        ''' <summary>
        ''' Returns the DAL table unchanged; the Catch only rethrows, so a database error reaches
        ''' the caller.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim ObjDiemHocVu As New DiemHocVu_DAL()
                Dim dsDiem As DataTable = ObjDiemHocVu.Load_DiemMonHoc_TongHop_ToanKhoa_XetCanhbao(ID_dv, objLop)
                Return dsDiem
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the term's per-subject score table, and for term 2 also folds in term-3 rows of
        ''' the same year unless QC.Khong_tinh_diem_ky3 is set, so that each student/subject pair
        ''' keeps the higher TBCHP.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim objHocVu As New DiemTongHopDAL()
                Dim dsDiem As DataTable = objHocVu.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)

                If Hoc_ky = 2 AndAlso Not QC.Khong_tinh_diem_ky3 Then
                    Dim dsDiemKy3 As DataTable = objHocVu.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hoc)
                    If dsDiemKy3.Rows.Count > 0 Then
                        ' After the merge, a pair found in both terms can appear twice in dsDiem,
                        ' with the term-2 row first in the default view order and the merged
                        ' term-3 row second.
                        dsDiem.Merge(dsDiemKy3)

                        Dim row As Integer
                        For row = 0 To dsDiemKy3.Rows.Count - 1
                            ' The filter stays on dsDiem.DefaultView when the method returns, so a
                            ' caller that reads DefaultView sees only the last student/subject
                            ' pair until it resets RowFilter.
                            dsDiem.DefaultView.RowFilter = "ID_sv=" & dsDiemKy3.Rows(row)("ID_sv").ToString() & " AND ID_mon=" & dsDiemKy3.Rows(row)("ID_mon").ToString()
                            If dsDiem.DefaultView.Count > 0 Then
                                If dsDiem.DefaultView.Count = 2 Then
                                    ' Deletes the second match and accepts changes at once so the
                                    ' row is physically removed before the next filter; otherwise
                                    ' a pending deleted row would still affect later steps. With
                                    ' three or more matches nothing is deleted.
                                    dsDiem.DefaultView(1).Delete()
                                    dsDiem.AcceptChanges()
                                End If
                                ' Copies every column of the term-3 row over the kept row when its
                                ' TBCHP is higher. For example, term 2 at 4.5 and term 3 at 6.0
                                ' leaves 6.0; term 2 at 6.5 and term 3 at 5.0 keeps the term-2
                                ' row. A pair that exists only in term 3 compares with itself and
                                ' stays as it is. CDbl fails on a null TBCHP.
                                If CDbl(dsDiemKy3.Rows(row)("TBCHP")) > CDbl(dsDiem.DefaultView(0)("TBCHP")) Then dsDiem.DefaultView(0).Row.ItemArray = dsDiemKy3.Rows(row).ItemArray
                            End If
                        Next
                    End If
                    ' Commits the merge and the overwrites so the returned table carries no
                    ' pending row changes.
                    dsDiem.AcceptChanges()
                End If

                Return dsDiem
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Passes through the credit registration rows for one term and year with no extra
        ''' processing.
        ''' </summary>
        Private Function Load_DangKyHocTinChi_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim objHocVu As New DiemTongHopDAL()
                Dim dsDiem As DataTable = objHocVu.Load_DangKyHocTinChi_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)
                Return dsDiem
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DiemMonChungChi(ByVal ID_dv As String, ByVal ID_chung_chi As Integer, ByVal objLop As Lop) As DataTable
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim dsDiem As DataTable = objHocVu.Load_DiemMonChungChi(ID_dv, ID_chung_chi, objLop)
                Return dsDiem
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DiemMonChungChiNganh2(ByVal ID_dv As String, ByVal ID_chung_chi As Integer, ByVal objLop As Lop) As DataTable
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim dsDiem As DataTable = objHocVu.Load_DiemMonChungChiNganh2(ID_dv, ID_chung_chi, objLop)
                Return dsDiem
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DanhSach_SinhVien_XetHocVu(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim dtab As DataTable = objHocVu.Load_DanhSach_SinhVien_XetHocVu(Hoc_ky, Nam_hoc, ID_dv, objLop)
                Return dtab
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the registered students of the given term together with those of the term before
        ''' it, so a student registered in either term appears in the result.
        ''' </summary>
        Private Function Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim dtab As DataTable = objHocVu.Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(Hoc_ky, Nam_hoc, objLop)
                Dim dtabSV As DataTable
                ' Term 2 pairs with term 1 of the same year; any other term value pairs with term
                ' 2 of the previous year.
                If Hoc_ky = 2 Then
                    dtabSV = objHocVu.Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(1, Nam_hoc, objLop)
                    dtab.Merge(dtabSV)
                Else
                    ' Derives the previous year from the first four characters, for example
                    ' "2021-2022" becomes "2020-2021". Nam_hoc must begin with a 4-digit year or
                    ' CInt throws; the reassignment does not reach the caller because the
                    ' parameter is ByVal.
                    Nam_hoc = (CInt(Left(Nam_hoc, 4)) - 1).ToString() & "-" & Left(Nam_hoc, 4).ToString()
                    dtabSV = objHocVu.Load_DanhSach_SinhVien_DangKyTinChi_XetHocVu(2, Nam_hoc, objLop)
                    dtab.Merge(dtabSV)
                End If
                Return dtab
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DanhSach_SinhVien_CanhBao(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim dtab As DataTable = objHocVu.Load_DanhSach_SinhVien_CanhBao(ID_dv, objLop)
                Return dtab
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Summarises one student's course scores for one program and returns them keyed by term
        ''' slot. The result is an empty dictionary when no rows qualify, otherwise it holds exactly
        ''' one entry.
        ''' </summary>
        Private Function TongHopDiemTungHocKy(ByVal ID_sv As Integer, ByVal ID_dt As Integer, ByVal dvDiemHocPhan As DataView, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Nam_hoc_dau As String, ByVal Nam_hoc_cuoi As String) As IDictionary(Of String, DiemTongHopSinhVien)
            Dim objTongHop As New DiemTongHop(mID_he, mUserName)
            Dim dsData As New DiemTongHopSinhVien
            Dim dt As IDictionary(Of String, DiemTongHopSinhVien) = New Dictionary(Of String, DiemTongHopSinhVien)
            Dim HocKy As Integer

            ' Changes the RowFilter of the caller's view in place, keeping only rows with
            ' Khong_tinh_TBCHT=0 and a positive So_hoc_trinh for this ID_sv and ID_dt; the
            ' caller's view stays filtered after the call.
            dvDiemHocPhan.RowFilter = "Khong_tinh_TBCHT=0 AND So_hoc_trinh>0 AND ID_sv=" & ID_sv.ToString() & " AND ID_dt=" & ID_dt.ToString()
            ' For Don_vi_su_dung "DHLDXH2", rows with Hoc_lai other than 0 are also dropped.
            If Don_vi_su_dung = "DHLDXH2" Then dvDiemHocPhan.RowFilter = dvDiemHocPhan.RowFilter & " AND Hoc_lai=0"

            ' The key is "1" only for term 1 of Nam_hoc_dau; every other term and year gets "2".
            ' For example, term 1 of a later year also maps to "2".
            If Hoc_ky = 1 And Nam_hoc = Nam_hoc_dau Then
                HocKy = 1
            Else
                HocKy = 2
            End If
            If dvDiemHocPhan.Count > 0 Then
                ' TongHopDiemSinhVien aggregates the filtered rows with Nam_hoc_cuoi as its year
                ' argument; the result is then stamped with the requested term and year, not with
                ' the key's slot number.
                dsData = objTongHop.TongHopDiemSinhVien(dvDiemHocPhan, 0, False, Nam_hoc_cuoi, False, 0, Nothing, False)
                dsData.Hoc_ky = Hoc_ky
                dsData.Nam_hoc = Nam_hoc
                dt.Add(CStr(HocKy), dsData)
            End If

            Return dt
        End Function

#End Region

#Region " Hàm thao tác lưu kết quả của các tác vụ xét học vụ "

        ''' <summary>
        ''' Persists one warning/dismissal review record and returns the DAL's integer result
        ''' unchanged.
        ''' </summary>
        Public Function Insert_TongHopXetThoiHocCanhBao(ByVal objTongHopXetThoiHocCanhBao As TongHopXetThoiHocCanhBao) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_TongHopXetThoiHocCanhBao(objTongHopXetThoiHocCanhBao)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Deletes review records by student, term and year, the same three values that identify a
        ''' record written by Insert_TongHopXetThoiHocCanhBao.
        ''' </summary>
        Public Function Delete_TongHopXetThoiHocCanhBao(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_TongHopXetThoiHocCanhBao(ID_sv, Hoc_ky, Nam_hoc)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Same pass-through as the warning insert, but writes a TongHopXetThoiHoc record instead.
        ''' </summary>
        Public Function Insert_TongHopXetThoiHoc(ByVal objTongHopXetThoiHoc As TongHopXetThoiHoc) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_TongHopXetThoiHoc(objTongHopXetThoiHoc)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Delete_TongHopXetThoiHoc(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_TongHopXetThoiHoc(ID_sv, Hoc_ky, Nam_hoc)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Writes one XetLenLopDanhSach record and returns the DAL's integer result.
        ''' </summary>
        Public Function Insert_XetLenLopDanhSach(ByVal objXetLenLopDanhSach As XetLenLopDanhSach) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_XetLenLopDanhSach(objXetLenLopDanhSach)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Takes the year before the student ID, the reverse of the order used by the other delete
        ''' methods, so check positional arguments when calling it.
        ''' </summary>
        Public Function Delete_XetLenLopDanhSach(ByVal Nam_hoc As String, ByVal ID_sv As Integer) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_XetLenLopDanhSach(Nam_hoc, ID_sv)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The thesis, graduation-exam and graduation-debt lists all take the same
        ''' DanhSachXetDoAnKhoaLuan type and differ only in which DAL method stores them.
        ''' </summary>
        Private Function Insert_DanhSachLuanVan(ByVal objDanhSachLuanVan As DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_DanhSachLuanVan(objDanhSachLuanVan)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Deletes by student ID alone, so it applies to every thesis-list entry the DAL keys by
        ''' that student.
        ''' </summary>
        Public Function Delete_DanhSachLuanVan(ByVal ID_sv As Integer) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_DanhSachLuanVan(ID_sv)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Insert_DanhSachThiTotNghiep(ByVal objDanhSachThiTotNghiep As DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_DanhSachThiTotNghiep(objDanhSachThiTotNghiep)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Delete_DanhSachThiTotNghiep(ByVal ID_sv As Integer) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_DanhSachThiTotNghiep(ID_sv)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Insert_DanhSachNoTotNghiep(ByVal objDanhSachNoTotNghiep As DanhSachXetDoAnKhoaLuan) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_DanhSachNoTotNghiep(objDanhSachNoTotNghiep)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Delete_DanhSachNoTotNghiep(ByVal ID_sv As Integer) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_DanhSachNoTotNghiep(ID_sv)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Unlike the other list deletes, this one is also keyed by Nganh, so a student's entries
        ''' for different Nganh values can be deleted one at a time.
        ''' </summary>
        Public Function Delete_DanhSachTotNghiep(ByVal ID_sv As Integer, ByVal Nganh As Integer) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Delete_DanhSachTotNghiep(ID_sv, Nganh)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function Insert_DanhSachTotNghiep(ByVal objDanhSachTotNghiep As DanhSachTotNghiep) As Integer
            Try
                Dim objHocVu As New DiemHocVu_DAL()
                Dim kq As Integer
                kq = objHocVu.Insert_DanhSachTotNghiep(objDanhSachTotNghiep)
                Return kq
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region " Hàm lấy dữ liệu cho việc in ấn của Chứng chỉ "
        ''' <summary>
        ''' Certificate printing data for students not yet issued the given certificate. These
        ''' loaders have no Try block, so exceptions pass straight to the caller.
        ''' </summary>
        Public Function Load_danhsach_chungchi_sinhvien_Chuacap(ByVal objLop As Lop, ByVal ID_chung_chi As Integer) As System.Data.DataTable
            Dim objHocVu As New DiemHocVu_DAL()
            Dim dstbl As DataTable
            dstbl = objHocVu.Load_danhsach_chungchi_sinhvien_Chuacap(objLop, ID_chung_chi)
            Return dstbl
        End Function

        Public Function Load_danhsach_chungchi_sinhvien_Chuacap_TheoNhom(ByVal objLop As Lop, ByVal ID_chung_chi As Integer) As System.Data.DataTable
            Dim objHocVu As New DiemHocVu_DAL()
            Dim dstbl As DataTable
            dstbl = objHocVu.Load_danhsach_chungchi_sinhvien_Chuacap_TheoNhom(objLop, ID_chung_chi)
            Return dstbl
        End Function

        ''' <summary>
        ''' This variant selects by the dsID_dt string, which is passed through to the DAL
        ''' unchanged, and not by a Lop object.
        ''' </summary>
        Public Function Load_danhsach_chungchi_sinhvien_Chuacap_Nganh2(ByVal dsID_dt As String, ByVal ID_chung_chi As Integer) As System.Data.DataTable
            Dim objHocVu As New DiemHocVu_DAL()
            Dim dstbl As DataTable
            dstbl = objHocVu.Load_danhsach_chungchi_sinhvien_Chuacap_Nganh2(dsID_dt, ID_chung_chi)
            Return dstbl
        End Function
#End Region

#Region " Các thuộc tính "

        ''' <summary>
        ''' Exposes the accumulated database time passed through RoundUp with one decimal place.
        ''' </summary>
        Public ReadOnly Property TotalSeconds_Database() As Double
            Get
                Return RoundUp(mTotalSeconds_Database, 1)
            End Get
        End Property

        Public ReadOnly Property TotalSeconds_Process() As Double
            Get
                Return RoundUp(mTotalSeconds_Process, 1)
            End Get
        End Property

        Public ReadOnly Property TotalSeconds() As Double
            Get
                ' Rounds the sum and not the two rounded parts, so it can differ from
                ' TotalSeconds_Database plus TotalSeconds_Process.
                Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property

        ''' <summary>
        ''' Holds the thesis eligibility conditions object; the setter stores the reference it is
        ''' given without copying or validating it.
        ''' </summary>
        Public Property DieuKienDoAnKhoaLuan() As DoAnKhoaLuan
            Get
                Return mDieuKienDoAnKhoaLuan
            End Get
            Set(ByVal dvXetTotNghiep_KhoaLuan As DoAnKhoaLuan)
                mDieuKienDoAnKhoaLuan = dvXetTotNghiep_KhoaLuan
            End Set
        End Property

        ''' <summary>
        ''' Holds the graduation-exam conditions object the same way, with no validation on set.
        ''' </summary>
        Public Property DieuKienThiTotNghiep() As ThiTotNghiep
            Get
                Return mDieuKienThiTotNghiep
            End Get
            Set(ByVal value As ThiTotNghiep)
                mDieuKienThiTotNghiep = value
            End Set
        End Property


#Region " Class Do_an_khoa_luan "

        Partial Public Class DoAnKhoaLuan
            ''' <summary>
            ''' Holds the threshold values for one set of thesis eligibility conditions. Values with
            ''' the 10 and 4 suffixes are stored separately and are not converted into each other
            ''' anywhere in this class.
            ''' </summary>
            Private mTBCHT10_do_an_khoa_luan As Double
            Private mTBCHT4_do_an_khoa_luan As Double
            Private mTBCHT10_do_an_khoa_luan_chuyen_nganh As Double
            Private mTBCHT4_do_an_khoa_luan_chuyen_nganh As Double
            Private mSo_tin_chi_dat_do_an_khoa_luan As Double
            Private mSo_tin_chi_thi_lai_do_an_khoa_luan As Double
            ''' <summary>
            ''' Both allowed-debt credit totals start at 0, so a condition object left unset allows
            ''' no owed credits.
            ''' </summary>
            Private mTong_so_tin_chi_duoc_no_do_an_khoa_luan As Double = 0
            Private mTong_so_tin_chi_duoc_no_chuyen_nganh_do_an_khoa_luan As Double = 0
            Private mPhan_tram_hoc_phan_chua_dat_do_an_khoa_luan As Integer
            Private mKhong_no_hoc_phan_do_an_khoa_luan As Boolean
            Private mKhong_no_hoc_phi_do_an_khoa_luan As Boolean
            Private mKhong_no_giay_to_do_an_khoa_luan As Boolean
            Private mKhong_tinh_NoHP_khong_tinhTBC_do_an_khoa_luan As Boolean
            Private mKhong_no_khac_do_an_khoa_luan As Boolean
            Private mDiem_ren_luyen_toan_khoa As Double
            Private mMuc_ky_luat_do_an_khoa_luan As Integer
            ''' <summary>
            ''' TBCHP starts at 0 until a value is assigned.
            ''' </summary>
            Private mTBCHP As Double = 0

            Private mPhan_tram_sv_lam_do_an As Integer
            ''' <summary>
            ''' Defaults to False, so by default the percentage field is not applied against the
            ''' count of eligible students.
            ''' </summary>
            Private mTinh_theo_sosv_du_dieu_kien As Boolean = False

            ''' <summary>
            ''' The properties below only read and write their backing fields, with no range checks;
            ''' any bounds must be enforced by whoever sets them.
            ''' </summary>
            Public Property TBCHT10_do_an_khoa_luan() As Double
                Get
                    Return mTBCHT10_do_an_khoa_luan
                End Get
                Set(ByVal Value As Double)
                    mTBCHT10_do_an_khoa_luan = Value
                End Set
            End Property

            Public Property TBCHT4_do_an_khoa_luan() As Double
                Get
                    Return mTBCHT4_do_an_khoa_luan
                End Get
                Set(ByVal Value As Double)
                    mTBCHT4_do_an_khoa_luan = Value
                End Set
            End Property

            Public Property TBCHT10_do_an_khoa_luan_chuyen_nganh() As Double
                Get
                    Return mTBCHT10_do_an_khoa_luan_chuyen_nganh
                End Get
                Set(ByVal Value As Double)
                    mTBCHT10_do_an_khoa_luan_chuyen_nganh = Value
                End Set
            End Property

            Public Property TBCHT4_do_an_khoa_luan_chuyen_nganh() As Double
                Get
                    Return mTBCHT4_do_an_khoa_luan_chuyen_nganh
                End Get
                Set(ByVal Value As Double)
                    mTBCHT4_do_an_khoa_luan_chuyen_nganh = Value
                End Set
            End Property

            Public Property TBCHP() As Double
                Get
                    Return mTBCHP
                End Get
                Set(ByVal Value As Double)
                    mTBCHP = Value
                End Set
            End Property

            Public Property So_tin_chi_dat_do_an_khoa_luan() As Double
                Get
                    Return mSo_tin_chi_dat_do_an_khoa_luan
                End Get
                Set(ByVal Value As Double)
                    mSo_tin_chi_dat_do_an_khoa_luan = Value
                End Set
            End Property

            Public Property So_tin_chi_thi_lai_do_an_khoa_luan() As Double
                Get
                    Return mSo_tin_chi_thi_lai_do_an_khoa_luan
                End Get
                Set(ByVal Value As Double)
                    mSo_tin_chi_thi_lai_do_an_khoa_luan = Value
                End Set
            End Property

            Public Property Tong_so_tin_chi_duoc_no_do_an_khoa_luan() As Double
                Get
                    Return mTong_so_tin_chi_duoc_no_do_an_khoa_luan
                End Get
                Set(ByVal Value As Double)
                    mTong_so_tin_chi_duoc_no_do_an_khoa_luan = Value
                End Set
            End Property

        End Class

#End Region

#End Region

    End Class
End Namespace
