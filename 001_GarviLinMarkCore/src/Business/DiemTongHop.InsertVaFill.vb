Imports System.Data.SqlClient
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.AppException
Imports GarviLin.MarkCore.Business

Namespace Business
    Partial Public Class DiemTongHop

#Region " THÊM DỮ LIỆU VÀO DIỂM TỔNG HỢP "

        ''' <summary>
        ''' Tổng hợp số tín chỉ tích lũy theo cây kiến thức.
        ''' </summary>
        ''' <param name="objLop">Xác định lớp</param>
        ''' <param name="dvKhoiKienThuc">Kết quả trả về biểu diễn cây kiến thức</param>
        ''' <returns>Danh sách sinh viên</returns>
        Public Function TongHopTinChiTichLuyTheoKhoiKienThuc(ByVal objLop As Lop, ByRef dvKhoiKienThuc As DataView) As DataView

            Dim DaoTaoTongHop As New DiemTongHopDAL()

            Dim dvSinhVien As DataView = Load_DanhSachSinhVien_TongHop(objLop).DefaultView

            ' This is returned through the ByRef parameter so the caller gets the block list that
            ' defines the added columns.
            dvKhoiKienThuc = DaoTaoTongHop.KhoiKienThucTheoChuongTrinhDaoTao(objLop).DefaultView

            Dim dvTongHop As DataView = DaoTaoTongHop.TongHopTinChiTichLuyTheoKhoiKienThuc(objLop).DefaultView

            Dim strColumnName As String

            For i As Integer = 0 To dvKhoiKienThuc.Count - 1
                ' One Double column is added per knowledge block, named "KienThuc" plus its ID, so
                ' ID 5 gives "KienThuc5".
                strColumnName = "KienThuc" & dvKhoiKienThuc(i)("ID_kien_thuc").ToString()
                If Not dvSinhVien.Table.Columns.Contains(strColumnName) Then
                    ' The column is added to the table behind the view, so the caller's student
                    ' table gains these columns.
                    dvSinhVien.Table.Columns.Add(strColumnName, Type.GetType("System.Double"))
                End If
            Next

            For i As Integer = 0 To dvSinhVien.Count - 1
                Dim strIDKhoiKienThuc As String

                For j As Integer = 0 To dvKhoiKienThuc.Count - 1
                    strIDKhoiKienThuc = "KienThuc" & dvKhoiKienThuc(j)("ID_kien_thuc").ToString() 'Tên cột trên Dataview

                    ' The filter is rebuilt for each student and block pair. Only the first
                    ' matching summary row is used.
                    dvTongHop.RowFilter = "ID_sv=" & dvSinhVien(i)("ID_sv").ToString _
                    & " AND ID_kien_thuc=" & dvKhoiKienThuc(j)("ID_kien_thuc").ToString

                    ' A student with no credits in a block keeps DBNull in that column, not 0.
                    If dvTongHop.Count > 0 Then
                        dvSinhVien(i)(strIDKhoiKienThuc) = dvTongHop(0)("So_tin_chi_tich_luy")
                    End If
                Next
            Next

            Return dvSinhVien
        End Function

#End Region

#Region " COMMON - HÀM CHUNG "

        ''' <summary>
        ''' Thêm thông tin điểm tổng hợp vào bảng DiemTongHopSinhVienLan1 
        ''' </summary>
        ''' <param name="objDiemTHSV"></param>
        ''' <returns>Giá trị Số nguyên thay đổi theo Store</returns>
        ''' <remarks>1: Thành công; -1: Thất bại</remarks>
        Private Function Insert_DiemHocKyLan1(ByVal objDiemTHSV As DiemTongHopSinhVien) As Integer
            Try
                Dim DaoTaoTongHop As New DiemTongHopDAL()
                Return DaoTaoTongHop.Insert_DiemHocKyLan1(objDiemTHSV)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Thêm thông tin điểm tổng hợp vào bảng DiemTongHopSinhVien 
        ''' </summary>
        ''' <param name="objDiemTHSV"></param>
        ''' <returns>Giá trị Số nguyên thay đổi theo Store</returns>
        ''' <remarks>1: Thành công; -1: Thất bại</remarks>
        Private Function Insert_DiemHocKy(ByVal objDiemTHSV As DiemTongHopSinhVien) As Integer
            Try
                Dim DaoTaoTongHop As New DiemTongHopDAL()
                Return DaoTaoTongHop.Insert_DiemHocKy(objDiemTHSV)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Thêm thông tin điểm tổng hợp vào bảng DiemTongHopSinhVienLan1 
        ''' </summary>
        ''' <param name="objDiemTHSV"></param>
        ''' <returns>Giá trị Số nguyên thay đổi theo Store</returns>
        ''' <remarks>1: Thành công; -1: Thất bại</remarks>
        Private Function Insert_DiemNamHocLan1(ByVal objDiemTHSV As DiemTongHopSinhVien) As Integer
            Try
                Dim DaoTaoTongHop As New DiemTongHopDAL()
                Return DaoTaoTongHop.Insert_DiemNamHocLan1(objDiemTHSV)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Thêm thông tin điểm năm học vào bảng DiemTongHopSinhVien
        ''' </summary>
        ''' <param name="objDiemTHSV"></param>
        ''' <returns>Giá trị Số nguyên thay đổi theo Store</returns>
        ''' <remarks>1: Thành công; -1: Thất bại</remarks>
        Private Function Insert_DiemNamHoc(ByVal objDiemTHSV As DiemTongHopSinhVien) As Integer
            Try
                Dim DaoTaoTongHop As New DiemTongHopDAL()
                Return DaoTaoTongHop.Insert_DiemNamHoc(objDiemTHSV)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Thêm thông tin điểm năm học vào bảng DiemTongHopSinhVien
        ''' </summary>
        ''' <param name="objDiemTHSV"></param>
        ''' <returns>Giá trị Số nguyên thay đổi theo Store</returns>
        ''' <remarks>1: Thành công; -1: Thất bại</remarks>
        Private Function Insert_DiemToanKhoa(ByVal objDiemTHSV As DiemTongHopSinhVien) As Integer
            Try
                Dim DaoTaoTongHop As New DiemTongHopDAL()
                Return DaoTaoTongHop.Insert_DiemToanKhoa(objDiemTHSV)
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Lấy ra chỉ số thứ tự học kỳ của từng sinh viên(2..10)
        ''' </summary>
        ''' <param name="Hoc_ky">Học kỳ</param>
        ''' <param name="Nam_hoc">Năm học</param>
        ''' <param name="Nien_khoa">Niên khóa</param>
        ''' <returns>Trả về giá trị từ 2 đến 10, và -1 nếu tham  số không hợp lệ</returns>
        ''' <remarks></remarks>
        Private Function Ky2to10(ByVal Hoc_ky As Byte, ByVal Nam_hoc As String, ByVal Nien_khoa As String) As Integer
            Try
                ' An empty value for either string returns -1 instead of an index.
                If Nien_khoa <> "" And Nam_hoc <> "" Then
                    ' Gives the term's index within the course. With Nien_khoa "2019-2023",
                    ' Nam_hoc "2020-2021" and Hoc_ky 2, the result is (2020 - 2019) * 2 + 2 = 4.
                    ' Both strings must start with a four-digit year, or CInt throws.
                    Return (CInt(Left(Nam_hoc, 4)) - CInt(Left(Nien_khoa, 4))) * 2 + Hoc_ky

                Else
                    Return -1

                End If
            Catch ex As System.Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Lấy thành phần điểm
        ''' </summary>
        ''' <param name="ID_dv">Đơn vị</param>
        ''' <remarks></remarks>
        Private Sub Load_ThanhPhanMon(ByVal ID_dv As String, ByVal ID_he As Integer)
            Dim DaoMonHoc As New DiemMonHoc_DAL()
            Dim dtThanhPhanMon As DataTable = DaoMonHoc.Load_ThanhPhanMon(ID_he) 'Gọi đối tượng 

            For i As Integer = 0 To dtThanhPhanMon.Rows.Count - 1
                Dim objThanhPhan As New ThanhPhanDiem()
                objThanhPhan.ID_thanh_phan = CInt(dtThanhPhanMon.Rows(i)("ID_thanh_phan"))
                objThanhPhan.STT = CInt(dtThanhPhanMon.Rows(i)("STT"))
                objThanhPhan.Ky_hieu = dtThanhPhanMon.Rows(i)("Ky_hieu").ToString.Trim
                objThanhPhan.Ten_thanh_phan = dtThanhPhanMon.Rows(i)("Ten_thanh_phan").ToString
                objThanhPhan.Ty_le = CDbl(dtThanhPhanMon.Rows(i)("Ty_le"))
                ' An empty Thuc_hanh becomes False. Empty group, group weight and ID_he values
                ' become 0. STT, Ty_le and the two flag fields have no such default and throw on
                ' DBNull.
                objThanhPhan.Thuc_hanh = IIf(dtThanhPhanMon.Rows(i)("Thuc_hanh").ToString = "", False, dtThanhPhanMon.Rows(i)("Thuc_hanh"))
                objThanhPhan.Checked = CBool(dtThanhPhanMon.Rows(i)("Chon_mac_dinh"))
                objThanhPhan.Chuyen_can = CBool(dtThanhPhanMon.Rows(i)("Chuyen_can"))
                objThanhPhan.Nhom_thanh_phan = IIf(dtThanhPhanMon.Rows(i)("Nhom_thanh_phan").ToString = "", 0, dtThanhPhanMon.Rows(i)("Nhom_thanh_phan"))
                objThanhPhan.Ky_hieu_nhom = dtThanhPhanMon.Rows(i)("Ky_hieu_nhom").ToString
                objThanhPhan.Ty_le_nhom = IIf(dtThanhPhanMon.Rows(i)("Ty_le_nhom").ToString = "", 0, dtThanhPhanMon.Rows(i)("Ty_le_nhom"))
                objThanhPhan.Id_he = IIf(dtThanhPhanMon.Rows(i)("ID_he").ToString = "", 0, dtThanhPhanMon.Rows(i)("ID_he"))
                ' Entries are appended and the list is not cleared here, so a second call adds
                ' every component again. dsThanhPhanDiem must already exist.
                dsThanhPhanDiem.Add(objThanhPhan)
            Next
        End Sub

        ''' <summary>
        ''' Convert từ Unicode sang sắp xếp
        ''' </summary>
        ''' <param name="strUnicode">chuổi unicode</param>
        ''' <param name="strConvert">chuỗi cần chuyển</param>
        ''' <returns>chuỗi đã convert</returns>
        ''' <remarks></remarks>
        Public Function ConvertToNumber(ByVal strUnicode As String, ByVal strConvert As String) As String
            ' Builds a sort key for a full name. The last word is moved to the front, then each
            ' character becomes a three-digit code. For example, "Ab Cd" becomes "Cd Ab " with a
            ' trailing space before encoding.
            Dim strResult As String = ""
            Dim intI As Integer
            Dim intPoiter As Object

            ' The binary compare finds the last space. A name with no space keeps its original
            ' order.
            intPoiter = InStrRev(strConvert, " ", , CompareMethod.Binary)
            If intPoiter > 0 Then
                ' Left keeps the space at intPoiter, so the moved name part ends with a trailing
                ' space, which is also encoded.
                strConvert = Right(strConvert, Len(strConvert) - intPoiter) & " " & Left(strConvert, intPoiter)
            End If

            For intI = 1 To Len(strConvert)
                ' Each character becomes its 1-based position in strUnicode, left-padded to three
                ' digits. Position 7 gives "007". A character missing from strUnicode gives "000".
                ' The match is case-sensitive.
                strResult = strResult & Right("00" & CStr(InStr(strUnicode, Mid(strConvert, intI, 1), CompareMethod.Binary)), 3)
            Next intI

            Return strResult
        End Function

        ''Neu chua ton tai thi them cot tong so tin chi dang ky
        ''them cot hoten_order
        Private Function Add_Column_Hoten_Order(ByVal dtSinhVien As DataTable) As DataTable
            ' Fill_SoTinChi_DangKy writes into this column, so this method must run on the table
            ' first.
            If Not dtSinhVien.Columns.Contains("Tong_so_tin_chi_dang_ky") Then
                dtSinhVien.Columns.Add("Tong_so_tin_chi_dang_ky", Type.GetType("System.Double"))
            End If
            If Not dtSinhVien.Columns.Contains("Hoten_Order") Then
                dtSinhVien.Columns.Add("Hoten_Order")
            End If

            For intI As Integer = 0 To dtSinhVien.Rows.Count - 1
                ' The keys depend on strUnicode, which must hold the ordering alphabet before this
                ' loop runs.
                dtSinhVien.Rows(intI)("Hoten_Order") = ConvertToNumber(strUnicode, dtSinhVien.Rows(intI)("Ho_ten").ToString())
            Next

            Return dtSinhVien
        End Function


        ''Fill Điểm thi
        Private Sub Fill_Diem_Thi(ByVal row As DataRow, ByVal dvDiemThi As DataView _
                                    , ByVal Lan_thi As Integer, ByVal Ghi_chu_diem As Boolean)
            Dim ID_mon As Integer
            Dim So_hoc_trinh As Double
            Dim ten_mon As String

            ' The filter is fully reassigned on every call, so a view shared across students never
            ' keeps the previous student's filter.
            dvDiemThi.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & _
                                    " AND ID_dt=" & row("ID_dt").ToString

            ' Only 1 limits the view to first attempts. Any other value keeps all attempts, and
            ' later rows in the view overwrite earlier ones in the same column.
            If Lan_thi = 1 Then
                dvDiemThi.RowFilter &= " AND Lan_thi=1"
            End If

            If dvDiemThi.Count > 0 Then  'Nếu có điểm thi 
                For i As Integer = 0 To dvDiemThi.Count - 1
                    ID_mon = CInt(dvDiemThi.Item(i)("ID_mon"))
                    So_hoc_trinh = CDbl(dvDiemThi.Item(i)("So_hoc_trinh"))

                    ' The column name joins subject ID and credits. ID_mon 12 with So_hoc_trinh
                    ' 2.5 gives "M12_2_5_Thi". Both separators are replaced, so the name is the
                    ' same whether the culture writes "2.5" or "2,5".
                    ten_mon = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_") & "_Thi"

                    ' Subjects without a matching column are skipped, so the table's columns
                    ' decide which scores appear.
                    If row.Table.Columns.Contains(ten_mon) Then
                        If dvDiemThi.Item(i)("Diem_thi").ToString() <> "" Then 'Nếu có điểm thi
                            row.Item(ten_mon) = FormatSoThapPhan(CDbl(dvDiemThi.Item(i)("Diem_thi")), QC.Thi_lam_tron)
                        End If

                        If Ghi_chu_diem And dvDiemThi.Item(i)("Ghi_chu").ToString() <> "" Then
                            ' The note is appended even when no score was written. That gives
                            ' "-note" on an empty cell, or "score-note".
                            row.Item(ten_mon) = row.Item(ten_mon).ToString() & "-" & dvDiemThi.Item(i)("Ghi_chu").ToString()
                        End If
                    End If
                Next
            End If
        End Sub

        'Fill Điểm Ngân hàng đề
        'TH tính điểm trung bình trên ngân hàng đề tức ko chấp nhận biên bản điểm
        Private Sub Fill_Diem_HocPhan_Thi(ByVal row As DataRow, ByVal dvDiemThi As DataView _
                                    , ByVal Lan_thi As Integer, ByVal Ghi_chu_diem As Boolean)
            Dim ID_mon As Integer
            Dim So_hoc_trinh As Double
            Dim ten_mon As String

            dvDiemThi.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & _
                                    " AND ID_dt=" & row("ID_dt").ToString

            If Lan_thi = 1 Then
                dvDiemThi.RowFilter &= " AND Lan_thi=1"
            End If

            If dvDiemThi.Count > 0 Then  'Nếu có điểm thi 
                For i As Integer = 0 To dvDiemThi.Count - 1
                    ID_mon = CInt(dvDiemThi.Item(i)("ID_mon"))
                    So_hoc_trinh = CDbl(dvDiemThi.Item(i)("So_hoc_trinh"))

                    ' There is no suffix here, so this writes into the plain subject column rather
                    ' than the "_Thi" column.
                    ten_mon = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_")

                    If row.Table.Columns.Contains(ten_mon) Then
                        If dvDiemThi.Item(i)("Diem_thi").ToString() <> "" Then   'Nếu có điểm thi
                            row.Item(ten_mon) = FormatSoThapPhan(CDbl(dvDiemThi.Item(i)("Diem_thi")), QC.Thi_lam_tron)
                        End If
                    End If
                Next
            End If
        End Sub


        Private Sub Fill_Diem_Thi_Thuc_hanh(ByVal row As DataRow, ByVal dvDiemThiTH As DataView _
                                    , ByVal Ghi_chu_diem As Boolean)
            Dim ID_mon As Integer
            Dim So_hoc_trinh As Double
            Dim ten_mon As String

            dvDiemThiTH.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & _
                                    " AND ID_dt=" & row("ID_dt").ToString

            If dvDiemThiTH.Count > 0 Then  'Nếu có điểm thi thực hành
                For i As Integer = 0 To dvDiemThiTH.Count - 1
                    ID_mon = CInt(dvDiemThiTH.Item(i)("ID_mon"))
                    So_hoc_trinh = CDbl(dvDiemThiTH.Item(i)("So_hoc_trinh"))

                    ' Practical scores go to the "_Thi_TH" column. This filter has no attempt
                    ' restriction.
                    ten_mon = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_") & "_Thi_TH"

                    If row.Table.Columns.Contains(ten_mon) Then
                        If dvDiemThiTH.Item(i)("Diem_thuc_hanh").ToString() <> "" Then  'Nếu có điểm thực hành
                            row.Item(ten_mon) = FormatSoThapPhan(CDbl(dvDiemThiTH.Item(i)("Diem_thuc_hanh")), QC.Thi_lam_tron)
                        End If

                        If Ghi_chu_diem And dvDiemThiTH.Item(i)("Ghi_chu").ToString() <> "" Then
                            row.Item(ten_mon) = row.Item(ten_mon).ToString() & "-" & dvDiemThiTH.Item(i)("Ghi_chu").ToString()
                        End If
                    End If
                Next
            End If
        End Sub

        ''Fill Số Tín Chỉ đăng ký
        Private Sub Fill_SoTinChi_DangKy(ByVal row As DataRow, ByVal dvDangkyTC As DataView)
            dvDangkyTC.RowFilter = "ID_sv=" & row("ID_sv").ToString

            If dvDangkyTC.Count > 0 Then
                ' Only the first matching row is used. A student with no registration row keeps
                ' the existing value.
                row("Tong_so_tin_chi_dang_ky") = dvDangkyTC.Item(0)("Tong_so_tin_chi_dang_ky")
            End If
        End Sub

        'Fill điểm thành phần của môn học 
        'Khong tinh diem cho mon hoc nao ma bang DiemMonHoc chua diem
        Private Sub Fill_Diem_ThanhPhan(ByVal row As DataRow, ByVal dvDiemThanhPhan As DataView)
            Dim ID_mon As Integer
            Dim So_hoc_trinh As Double
            Dim ma_muc_diem_con As String

            dvDiemThanhPhan.RowFilter = "So_hoc_trinh>0 AND ID_sv=" & row("ID_sv").ToString & _
                                        " AND ID_dt=" & row("ID_dt").ToString

            If dvDiemThanhPhan.Count > 0 Then  'Nếu có điểm thành phần
                For i As Integer = 0 To dvDiemThanhPhan.Count - 1
                    ID_mon = CInt(dvDiemThanhPhan.Item(i)("ID_mon"))
                    So_hoc_trinh = CDbl(dvDiemThanhPhan.Item(i)("So_hoc_trinh"))

                    ' Component columns end with the component ID. Subject 12, 2.5 credits and
                    ' component 3 give "M12_2_5_3".
                    ma_muc_diem_con = "M" & ID_mon.ToString() & "_" & So_hoc_trinh.ToString.Replace(",", "_").Replace(".", "_") & "_" & dvDiemThanhPhan.Item(i)("ID_thanh_phan").ToString()
                    ' As in the exam fills, a score not yet entered leaves the cell empty.
                    If row.Table.Columns.Contains(ma_muc_diem_con) AndAlso dvDiemThanhPhan.Item(i)("Diem").ToString() <> "" Then
                        row.Item(ma_muc_diem_con) = FormatSoThapPhan(CDbl(dvDiemThanhPhan.Item(i)("Diem")), QC.ThanhPhan_lam_tron)
                    End If
                Next
            End If
        End Sub
#End Region

    End Class

End Namespace
