' Builds grade-distribution statistics for course results, grouped by class, faculty, cohort,
' major or course, on one of three grading scales. The parameterised constructor loads the grade
' categories for one scale into mdtLoaiDiem. Each public statistic method then loads one row per
' group and a detail table of student counts, adds a count column and a percentage column for each
' category, and fills them by re-filtering a single DataView over the detail table. The two public
' methods differ only in which detail table they read: course totals or final-exam results.
' Elapsed database and processing time add up across calls, and xNameChart is rebuilt on each call
' with one label per group row.
Imports System.ComponentModel
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.Utility
Imports GarviLin.MarkCore.DBManager


Namespace Business
    ''' <summary>
    ''' Each instance is tied to the scale chosen at construction, because the category list and the
    ''' statistic columns come from that scale.
    ''' </summary>
    Public Class DiemHocPhanThongke
        Inherits SinhVienThongKe

        ''' <summary>
        ''' Filled in the constructor from the Don_vi_su_dung parameter, and can be overwritten
        ''' through the Don_vi_su_dung property.
        ''' </summary>
        Private mDon_vi_su_dung As String = ""
        Private mUserName As String = ""

        ''' <summary>
        ''' The default instance is used only to read Don_vi_su_dung in the constructor. It is then
        ''' replaced with one built for the chosen ID_he.
        ''' </summary>
        Private QC As New QuyCheDaoTaoCore
        Private ID_dv As String = "P1"

        Private mID_he As Integer = 0
        ''' <summary>
        ''' Grade categories for the scale, one row per category with an ID_loai column. Row order
        ''' fixes the suffix numbers of the statistic columns, so row 0 maps to Tong_so_sv_XL1 and
        ''' Tong_pt_sv_XL1.
        ''' </summary>
        Private mdtLoaiDiem As DataTable

        ''' <summary>
        ''' Running totals in seconds, summed over every statistic call made on this instance and
        ''' never reset after construction.
        ''' </summary>
        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double

        ''' <summary>
        ''' Cleared at the start of each statistic call, then given each group row's Ten_lop in
        ''' table order. It therefore lines up with the rows processed in the last call, including
        ''' course rows removed later for having zero students.
        ''' </summary>
        Private mxNameChart As New List(Of String)

        ''' <summary>
        ''' Chooses the detail column that a category is matched against. ThangChu compares Diem_chu
        ''' as a quoted string, Thang4 compares Diem_so and Thang10 compares Diem_muoi, both
        ''' unquoted.
        ''' </summary>
        Enum ThangDiem
            ThangChu = 0
            Thang4 = 1
            Thang10 = 2
        End Enum

        ''' <summary>
        ''' Grouping level of the output. It decides which loader builds the group rows and which
        ''' key columns go into each row filter.
        ''' </summary>
        Enum NhomThongke
            Lop = 0
            KhoaKhoaHocNganh = 1
            KhoaKhoaHoc = 2
            Khoa = 3
            KhoaHoc = 4
            Nganh = 5
            HocPhan = 6
        End Enum

        ''' <summary>
        ''' Loads no grade categories, so dtLoaiDiem stays Nothing. The statistic methods need the
        ''' other constructor, because they read dtLoaiDiem.Rows.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Pass the same scale here as the thangdiem given to the statistic methods later. If they
        ''' differ, category IDs from one scale would be matched against the grade column of
        ''' another.
        ''' </summary>
        Public Sub New(ByVal ID_he As Integer, ByVal thang As ThangDiem)
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mID_he = ID_he
            QC = New QuyCheDaoTaoCore(ID_he)
            Load_LoaiDiem(thang)


            mTotalSeconds_Database = 0
            mTotalSeconds_Process = 0
        End Sub

        ''' <summary>
        ''' Returns one row per group holding its total student count, a count and a percentage for
        ''' each grade category, and the term and year. Course-total results are read from the
        ''' detail table.
        ''' </summary>
        Public Function ThongKeLoaiDiemTongKetHocPhan(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String _
                                         , ByVal objLop As Lop _
                                        , ByVal nhomtheo As NhomThongke, ByVal thangdiem As ThangDiem) As DataView
            Dim dt As New DataTable
            Dim dvChiTiet As New DataView
            Dim ID_loai_diem As String = ""
            Dim Tong_so_sv As Integer = 0
            Dim ID_mon As Integer
            Dim bedau, ketthuc As DateTime
            Dim TSeconds_Database, TSeconds_Process As TimeSpan

            'Khởi tạo thời gian bắt đầu truy vấn dữ liệu
            bedau = DateTime.Now
            ' Each loader gives the group rows for the chosen level. These rows must carry the key
            ' columns that Convert_Lop and Add_Fillter read, and a Ten_lop column.
            Select Case nhomtheo
                Case NhomThongke.Lop
                    dt = Load_DanhSachThongKeSinhVienTheoLop(objLop)
                Case NhomThongke.KhoaKhoaHocNganh
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
                Case NhomThongke.KhoaKhoaHoc
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
                Case NhomThongke.Khoa
                    dt = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
                Case NhomThongke.KhoaHoc
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
                Case NhomThongke.Nganh
                    dt = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
                Case NhomThongke.HocPhan
                    dt = Load_DanhSachThongKeSinhVienTheoHocPhan(objLop)
            End Select

            ' One detail table serves every group. Each group and category below only changes
            ' RowFilter on this view, so the database is queried once per call.
            dvChiTiet = Load_DiemHocPhanThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView

            'Khởi tạo thời gian hoàn tất truy vấn dữ liệu trong cơ sở dữ liệu
            ketthuc = DateTime.Now
            ' Database time covers both the group loader and the detail query. Processing time
            ' restarts here.
            TSeconds_Database = (ketthuc - bedau)
            bedau = DateTime.Now
            'Thực hiện xử lý thống kê
            'Tạo các cột phục vụ cho thống kê
            Add_Columns(dt, thangdiem)
            Dim objLopForDiemHocPhan As Lop
            ' Cleared so labels from an earlier call don't pile up.
            mxNameChart.Clear()
            For Each dr As DataRow In dt.Rows
                objLopForDiemHocPhan = New Lop
                ' For course grouping, the group key is ID_mon taken straight from the row, and
                ' objLopForDiemHocPhan stays an empty Lop. For the other levels, the row is turned
                ' into a Lop and ID_mon keeps its last value.
                If nhomtheo = NhomThongke.HocPhan Then
                    ID_mon = dr("ID_mon")
                    dvChiTiet.RowFilter = Add_Fillter(dr("ID_mon"))
                    ' The group total is the sum of Tong_so_sv over every detail row that matches
                    ' the group, whatever the grade category.
                    dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvChiTiet)
                Else
                    'Convert từ datarow to Lop
                    objLopForDiemHocPhan = Convert_Lop(dr)
                    dvChiTiet.RowFilter = Add_Fillter(objLopForDiemHocPhan, nhomtheo)
                    'Tính tổng số sinh viên của khoa/Lop/khóa học
                    dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvChiTiet)

                End If
                'lưu giá trị này lại cho xử lý bên dưới
                Tong_so_sv = dr("Tong_so_sv")

                ' Ten_lop is read for every grouping level, so each loader's table needs that
                ' column.
                mxNameChart.Add(dr("Ten_lop"))


                'Thống kê xếp loại điểm số
                For xep_loai As Integer = 0 To dtLoaiDiem.Rows.Count - 1
                    ' The filter now also limits rows to one category. ID_loai is turned into a
                    ' string and placed straight into the filter expression.
                    ID_loai_diem = dtLoaiDiem.Rows(xep_loai)("ID_loai").ToString
                    dvChiTiet.RowFilter = Add_Fillter(objLopForDiemHocPhan, ID_mon, nhomtheo, thangdiem, ID_loai_diem)
                    ' Adds this category's count and percentage to the group row. The group total
                    ' saved above is the denominator.
                    ThongKeLoaiDiemHocPhanChiTiet(dr, dvChiTiet, Tong_so_sv, xep_loai)
                Next
                ' The term and year are stamped on each row so the result can be shown without the
                ' caller's arguments.
                dr("Hoc_ky") = Hoc_ky
                dr("Nam_hoc") = Nam_hoc

            Next

            ' Only course grouping drops rows whose total is zero, going backwards so deleting a
            ' row doesn't shift rows still to be checked. AcceptChanges then removes the deleted
            ' rows from the table and its DefaultView.
            If nhomtheo = NhomThongke.HocPhan Then
                For xrow As Integer = dt.Rows.Count - 1 To 0 Step -1
                    If dt.Rows(xrow)("Tong_so_sv").ToString = 0 Then dt.Rows(xrow).Delete()
                Next
                dt.AcceptChanges()
            End If
            '21/02/2018 path 6.1.0  
            'Khởi tạo thời gian hoàn tất việc xử lý thống kê
            ketthuc = DateTime.Now
            TSeconds_Process = (ketthuc - bedau)

            ' Added to the instance totals, so the TotalSeconds properties report time over every
            ' call made so far.
            mTotalSeconds_Database += TSeconds_Database.TotalSeconds

            mTotalSeconds_Process += TSeconds_Process.TotalSeconds
            Return dt.DefaultView
        End Function

        ''' <summary>
        ''' Same flow as ThongKeLoaiDiemTongKetHocPhan. Only the detail source differs: final-exam
        ''' results instead of course totals.
        ''' </summary>
        Public Function ThongKeLoaiDiemThiKetThucHocPhan(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String _
                                       , ByVal objLop As Lop _
                                      , ByVal nhomtheo As NhomThongke, ByVal thangdiem As ThangDiem) As DataView
            Dim dt As New DataTable
            Dim dvChiTiet As New DataView
            Dim ID_loai_diem As String = ""
            Dim Tong_so_sv As Integer = 0
            Dim ID_mon As Integer
            Dim bedau, ketthuc As DateTime
            Dim TSeconds_Database, TSeconds_Process As TimeSpan

            'Khởi tạo thời gian bắt đầu truy vấn dữ liệu
            bedau = DateTime.Now
            Select Case nhomtheo
                Case NhomThongke.Lop
                    dt = Load_DanhSachThongKeSinhVienTheoLop(objLop)
                Case NhomThongke.KhoaKhoaHocNganh
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
                Case NhomThongke.KhoaKhoaHoc
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
                Case NhomThongke.Khoa
                    dt = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
                Case NhomThongke.KhoaHoc
                    dt = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
                Case NhomThongke.Nganh
                    dt = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
                Case NhomThongke.HocPhan
                    dt = Load_DanhSachThongKeSinhVienTheoHocPhan(objLop)
            End Select

            ' Final-exam detail table. Like the other method, it is queried once and then
            ' re-filtered for each group and category.
            dvChiTiet = Load_DiemThiHocPhanThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView

            'Khởi tạo thời gian hoàn tất truy vấn dữ liệu trong cơ sở dữ liệu
            ketthuc = DateTime.Now
            TSeconds_Database = (ketthuc - bedau)
            bedau = DateTime.Now
            'Thực hiện xử lý thống kê
            'Tạo các cột phục vụ cho thống kê
            Add_Columns(dt, thangdiem)
            Dim objLopForDiemHocPhan As Lop
            ' Rebuilt for this call, with the same Ten_lop order as the group rows.
            mxNameChart.Clear()
            For Each dr As DataRow In dt.Rows
                objLopForDiemHocPhan = New Lop
                If nhomtheo = NhomThongke.HocPhan Then
                    ID_mon = dr("ID_mon")
                    dvChiTiet.RowFilter = Add_Fillter(dr("ID_mon"))
                    dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvChiTiet)
                Else
                    'Convert từ datarow to Lop
                    objLopForDiemHocPhan = Convert_Lop(dr)
                    dvChiTiet.RowFilter = Add_Fillter(objLopForDiemHocPhan, nhomtheo)
                    'Tính tổng số sinh viên của khoa/Lop/khóa học
                    dr("Tong_so_sv") = ThongKeTongSoSinhVien(dvChiTiet)

                End If
                'lưu giá trị này lại cho xử lý bên dưới
                Tong_so_sv = dr("Tong_so_sv")

                mxNameChart.Add(dr("Ten_lop"))


                'Thống kê xếp loại điểm số
                For xep_loai As Integer = 0 To dtLoaiDiem.Rows.Count - 1
                    ID_loai_diem = dtLoaiDiem.Rows(xep_loai)("ID_loai").ToString
                    dvChiTiet.RowFilter = Add_Fillter(objLopForDiemHocPhan, ID_mon, nhomtheo, thangdiem, ID_loai_diem)
                    ThongKeLoaiDiemHocPhanChiTiet(dr, dvChiTiet, Tong_so_sv, xep_loai)
                Next
                dr("Hoc_ky") = Hoc_ky
                dr("Nam_hoc") = Nam_hoc

            Next

            ' Course rows with no students are dropped here too, walking backwards before
            ' AcceptChanges.
            If nhomtheo = NhomThongke.HocPhan Then
                For xrow As Integer = dt.Rows.Count - 1 To 0 Step -1
                    If dt.Rows(xrow)("Tong_so_sv").ToString = 0 Then dt.Rows(xrow).Delete()
                Next
                dt.AcceptChanges()
            End If
            '21/02/2018 path 6.1.0  
            'Khởi tạo thời gian hoàn tất việc xử lý thống kê
            ketthuc = DateTime.Now
            TSeconds_Process = (ketthuc - bedau)

            ' These totals are shared with the other statistic method, so timings from both kinds
            ' of call add together.
            mTotalSeconds_Database += TSeconds_Database.TotalSeconds

            mTotalSeconds_Process += TSeconds_Process.TotalSeconds
            Return dt.DefaultView
        End Function

        ''' <summary>
        ''' Adds up Tong_so_sv over the rows the view currently shows. For example, three rows with
        ''' 10, 12 and 8 give 30. An empty view gives 0. The Double result is stored in an Integer
        ''' column by the caller.
        ''' </summary>
        Private Function ThongKeTongSoSinhVien(ByVal dvDuieuthongke As DataView) As Double
            Dim tong_sv As Double = 0

            For dong As Integer = 0 To dvDuieuthongke.Count - 1
                tong_sv = tong_sv + CInt(dvDuieuthongke(dong)("Tong_so_sv"))
            Next
            Return tong_sv
        End Function

        ''' <summary>
        ''' Sums the counts of the rows shown, which are those of one group and one category, and
        ''' works out a percentage of the group total. The values go into the columns suffixed
        ''' idx+1. For example, 12 of 40 students gives Tong_so_sv_XL2 = 12 and Tong_pt_sv_XL2 = 30
        ''' when idx_xep_loai is 1.
        ''' </summary>
        Private Sub ThongKeLoaiDiemHocPhanChiTiet(ByVal dr As DataRow _
                                          , ByVal dvDuieuthongke As DataView, ByVal Tong_so_sv As Integer, ByVal idx_xep_loai As Integer)

            Dim ngay_tong_hop As DateTime
            Dim tong_phan_tram, tong_so_sv_xl As Double

            'Tính đồng thời % mới thêm 
            'Nếu tổng số bản ghi trong thống kê >0 thì tính 
            'Tổng số sinh viên >0 thì tính %

            For dong As Integer = 0 To dvDuieuthongke.Count - 1
                tong_so_sv_xl = tong_so_sv_xl + CInt(dvDuieuthongke(dong)("Tong_so_sv"))
                ' The value kept is that of the last visible row. If no row matches, the variable
                ' keeps the DateTime default of year 1, so the year check below leaves the group's
                ' existing Ngay_tong_hop unchanged.
                ngay_tong_hop = dvDuieuthongke(dong)("Ngay_tong_hop")

            Next
            ' A total of zero skips the division, and the percentage stays 0 along with the count.
            If Tong_so_sv > 0 Then tong_phan_tram = RoundUp((tong_so_sv_xl / Tong_so_sv) * 100, 2)

            ' The Contains checks skip writing when the table lacks that suffix, for example if
            ' the category list changed after Add_Columns ran.
            If dr.Table.Columns.Contains("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString) Then dr("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString) = tong_so_sv_xl
            If dr.Table.Columns.Contains("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString) Then dr("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString) = tong_phan_tram

            'Thêm thống kê dữ liệu mới ngày 01/06/2015

            If ngay_tong_hop.Year > 1900 Then dr("Ngay_tong_hop") = ngay_tong_hop

        End Sub
        'Convert từ dataRow sang đối tượng Lop
        Private Function Convert_Lop(ByVal dr As DataRow) As Lop
            ' ID_he is read without a check, so every group table must have it. The other keys are
            ' copied only when the grouping's table has that column, and the filter for that
            ' grouping reads only those same keys.
            Dim objLop As New Lop
            objLop.ID_he = dr("ID_he")
            If dr.Table.Columns.Contains("ID_khoa") Then objLop.ID_khoa = dr("ID_khoa")
            If dr.Table.Columns.Contains("Khoa_hoc") Then objLop.Khoa_hoc = dr("Khoa_hoc")
            If dr.Table.Columns.Contains("ID_nganh") Then objLop.ID_nganh = dr("ID_nganh")
            If dr.Table.Columns.Contains("ID_chuyen_nganh") Then objLop.ID_chuyen_nganh = dr("ID_chuyen_nganh")
            If dr.Table.Columns.Contains("ID_lop") Then objLop.ID_lop = dr("ID_lop")
            Return objLop
        End Function

        Private Function Add_Fillter(ByVal ID_mon As Integer) As String
            ' The starting value is overwritten at once. The result matches detail rows of one
            ' course, for example ID_mon=7.
            Dim fillter As String = "1=1"
            fillter = "ID_mon=" & ID_mon.ToString
            Return fillter
        End Function
        'hàm lấy dữ liệu lọc cho đối tượng
        Private Function Add_Fillter(ByVal objLop As Lop, ByVal nhomtheo As NhomThongke) As String
            ' "1=1" is kept only if nhomtheo matches no case, and then it matches every detail
            ' row. Each case keeps only the detail rows that share the group's key values.
            Dim fillter As String = "1=1"
            Select Case nhomtheo

                Case NhomThongke.Lop
                    fillter = "ID_lop=" & objLop.ID_lop.ToString
                Case NhomThongke.KhoaKhoaHocNganh
                    fillter = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                Case NhomThongke.KhoaKhoaHoc
                    fillter = "ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Case NhomThongke.Khoa
                    fillter = "ID_khoa=" & objLop.ID_khoa.ToString
                Case NhomThongke.KhoaHoc
                    fillter = "Khoa_hoc=" & objLop.Khoa_hoc.ToString
                Case NhomThongke.Nganh
                    fillter = "ID_nganh=" & objLop.ID_nganh.ToString
                Case NhomThongke.HocPhan
                    fillter = "ID_mon=" & objLop.ID_he.ToString
            End Select
            Return fillter
        End Function

        ''' <summary>
        ''' Joins one grade category with the group keys. Numeric scales put ID_loai_diem in
        ''' unquoted and the letter scale puts it in single quotes. For example, Thang4, Lop,
        ''' category 3 and ID_lop 15 give Diem_so=3 AND ID_lop=15, while ThangChu with category A
        ''' gives Diem_chu='A' AND ID_lop=15.
        ''' </summary>
        Private Function Add_Fillter(ByVal objLop As Lop, ByVal ID_mon As Integer, ByVal nhomtheo As NhomThongke, ByVal thangdiem As ThangDiem, ByVal ID_loai_diem As String) As String
            Dim fillter As String = "1=1"
            Select Case nhomtheo

                Case NhomThongke.Lop
                    If thangdiem = ThangDiem.Thang4 Then
                        'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_lop=" & objLop.ID_lop.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_lop=" & objLop.ID_lop.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_lop=" & objLop.ID_lop.ToString
                    End If

                Case NhomThongke.KhoaKhoaHocNganh
                    If thangdiem = ThangDiem.Thang4 Then 'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString & " AND ID_nganh=" & objLop.ID_nganh.ToString
                    End If

                Case NhomThongke.KhoaKhoaHoc
                    If thangdiem = ThangDiem.Thang4 Then ' Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_khoa=" & objLop.ID_khoa.ToString & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    End If
                Case NhomThongke.Khoa
                    If thangdiem = ThangDiem.Thang4 Then 'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_khoa=" & objLop.ID_khoa.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_khoa=" & objLop.ID_khoa.ToString
                    End If
                Case NhomThongke.KhoaHoc
                    If thangdiem = ThangDiem.Thang4 Then 'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND Khoa_hoc=" & objLop.Khoa_hoc.ToString
                    End If
                Case NhomThongke.Nganh
                    If thangdiem = ThangDiem.Thang4 Then 'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_nganh=" & objLop.ID_nganh.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_nganh=" & objLop.ID_nganh.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_nganh=" & objLop.ID_nganh.ToString
                    End If
                ' Course grouping takes the separate ID_mon argument, because objLop holds no
                ' course key on this path.
                Case NhomThongke.HocPhan
                    If thangdiem = ThangDiem.Thang4 Then 'Điểm 4
                        fillter = "Diem_so=" & ID_loai_diem & " AND ID_mon=" & ID_mon.ToString
                    ElseIf thangdiem = ThangDiem.Thang10 Then
                        'điểm 10
                        fillter = "Diem_muoi=" & ID_loai_diem & " AND ID_mon=" & ID_mon.ToString
                    Else
                        'điểm chữ
                        fillter = "Diem_chu='" & ID_loai_diem & "' AND ID_mon=" & ID_mon.ToString
                    End If
            End Select
            Return fillter
        End Function


        ''' <summary>
        ''' Gives the group table one count column and one percentage column for each category, plus
        ''' the term, year, date and note columns. The fixed columns are added only when missing,
        ''' but the category columns are always added. Calling this twice on the same table would
        ''' therefore raise a duplicate column error.
        ''' </summary>
        Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal thangdiem As ThangDiem)
            'Add Total_sv, Hoc_ky, Nam_hoc
            If Not dtThongke.Columns.Contains("Tong_so_sv") Then dtThongke.Columns.Add("Tong_so_sv", GetType(Integer))
            If Not dtThongke.Columns.Contains("Hoc_ky") Then dtThongke.Columns.Add("Hoc_ky", GetType(Integer))
            If Not dtThongke.Columns.Contains("Nam_hoc") Then dtThongke.Columns.Add("Nam_hoc")
            'Add Tổng số sinh viên theo xếp loại

            For xep_loai As Integer = 0 To dtLoaiDiem.Rows.Count - 1
                ' Suffixes start at 1, so n categories give columns XL1 to XLn.
                ' ThongKeLoaiDiemHocPhanChiTiet builds the same names from its index.
                dtThongke.Columns.Add("Tong_so_sv_XL" & (xep_loai + 1).ToString, GetType(Integer))
                dtThongke.Columns.Add("Tong_pt_sv_XL" & (xep_loai + 1).ToString, GetType(Double))
            Next

            '01/06/2015 thống kê dữ liệu mới được tạo ngày, ghi chú
            If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(DateTime))
            ' Ghi_chu is added with no value set, so callers can fill it in later.
            If Not dtThongke.Columns.Contains("Ghi_chu") Then dtThongke.Columns.Add("Ghi_chu")
        End Sub

        ''' <summary>
        ''' Reads the course-total detail rows for the term, year and Lop filter. These rows must
        ''' have Tong_so_sv, Ngay_tong_hop, the grade columns and the group key columns used in the
        ''' filters.
        ''' </summary>
        Private Function Load_DiemHocPhanThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String _
                                     , ByVal objLop As Lop) As DataTable
            Try
                Dim dthp_thongke As New DiemHocPhanThongKeDAL
                Dim dt As DataTable = dthp_thongke.Load_DiemHocPhanThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Same as the course-total loader, except that it reads final-exam detail rows, which need
        ''' the same columns.
        ''' </summary>
        Private Function Load_DiemThiHocPhanThongKeXepLoaiLop(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String _
                                     , ByVal objLop As Lop) As DataTable
            Try
                Dim dthp_thongke As New DiemHocPhanThongKeDAL
                Dim dt As DataTable = dthp_thongke.Load_DiemThiHocPhanThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Fills mdtLoaiDiem for the chosen scale. Any value other than Thang4 or Thang10 loads the
        ''' letter-grade categories.
        ''' </summary>
        Private Sub Load_LoaiDiem(ByVal thang As ThangDiem)
            'Lấy các loại xếp loại điểm theo từng thang điểm
            Dim DiemHocPhanThongKeDAL As New DiemHocPhanThongKeDAL

            If thang = ThangDiem.Thang4 Then
                mdtLoaiDiem = DiemHocPhanThongKeDAL.Load_XepLoaiDiemSo()
            ElseIf thang = ThangDiem.Thang10 Then
                mdtLoaiDiem = DiemHocPhanThongKeDAL.Load_XepLoaiDiemThang10()
            Else
                mdtLoaiDiem = DiemHocPhanThongKeDAL.Load_XepLoaiDiemChu()

            End If
        End Sub

        ''' <summary>
        ''' Adds 0.0000001 before Math.Round, which by default sends a midpoint to the even
        ''' neighbour. Exact halves therefore round up: 0.25 to one digit gives 0.2 without the
        ''' nudge and 0.3 with it.
        ''' </summary>
        Private Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            Return Math.Round(val + 0.0000001, digits)

        End Function

        ''' <summary>
        ''' Exposes the category rows, so callers can match the XL1 to XLn columns to category IDs
        ''' by position.
        ''' </summary>
        Public ReadOnly Property dtLoaiDiem() As DataTable
            Get
                Return mdtLoaiDiem
            End Get
        End Property

        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return QC
            End Get
        End Property

        Public Property Don_vi_su_dung() As String
            Get
                Return mDon_vi_su_dung
            End Get
            Set(ByVal value As String)
                mDon_vi_su_dung = value
            End Set
        End Property

        ''' <summary>
        ''' Rounded to one decimal through RoundUp. The value is cumulative over all calls on this
        ''' instance.
        ''' </summary>
        Public ReadOnly Property TotalSeconds_Database() As Double
            Get
                Return RoundUp(mTotalSeconds_Database, 1)
            End Get
        End Property
        'xử lý thống kê lấy truy vấn dữ liệu 
        Public ReadOnly Property TotalSeconds_Process() As Double
            Get
                Return RoundUp(mTotalSeconds_Process, 1)
            End Get
        End Property

        ''' <summary>
        ''' The two unrounded totals are added before rounding, so this can differ by 0.1 from the
        ''' sum of the two rounded properties.
        ''' </summary>
        Public ReadOnly Property TotalSeconds() As Double
            Get
                Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list and not a copy, so the next statistic call clears and refills the
        ''' list a caller holds.
        ''' </summary>
        Public ReadOnly Property xNameChart As List(Of String)
            Get
                Return mxNameChart
            End Get
        End Property

    End Class
End Namespace
