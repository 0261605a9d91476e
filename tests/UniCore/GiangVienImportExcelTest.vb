Imports System.Reflection
Imports System.Runtime.Serialization
Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports GarviLin.UniCore
Imports GarviLin.UniCore.Business
Imports GarviLin.UniCore.Entity
Imports Xunit

''' <summary>U8: the import screen's CapNhatIDGiangVien matches the sheet's rows to known teachers and
''' catalog IDs, and its Save then updates the known one and inserts the new one through the BLL.</summary>
Public Class GiangVienImportExcelTest
    <Fact>
    Public Sub Import_MatchesKnownTeacherByCode_UpdatesItAndInsertsTheNewOne()
        ' UDB and the BLL both need the connection first.
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim code As String = "I" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim bll As New GiangVien_BLL
        ' Inserts the faculty and reads its new id in one batch; the sheet names it "Khoa " &
        ' code.
        Dim idKhoa As Integer = CInt(UDB.ExecuteScalar("INSERT INTO svKhoa (Ma_khoa, Ten_khoa) VALUES ('" & code & "', 'Khoa " & code & "'); SELECT LAST_INSERT_ID()"))
        ' A known teacher with code & "A" and the old name "Cu". It is created before Try, so the
        ' Finally delete by code prefix removes it.
        bll.Insert_GiangVien(New GiangVien With {.Ma_cb = code & "A", .Ho_ten = "Cu"})
        Try
            Dim sheet As New DataTable()
            For Each name As String In {"Ma_can_bo", "Ho_ten", "Gioi_tinh", "Ten_khoa"}
                sheet.Columns.Add(name, GetType(String))
            Next
            ' Row A matches the known teacher and the new faculty; row B is a new teacher with no
            ' faculty; row C has no name.
            sheet.Rows.Add(code & "A", "Nguyen Van Cu", "Nam", "Khoa " & code)
            sheet.Rows.Add(code & "B", "Tran Thi Moi", "Nữ", "")
            sheet.Rows.Add(code & "C", "", "", "")
            ' Drops empty names and the template's label row, so row C is gone and two rows reach
            ' the matching.
            sheet.DefaultView.RowFilter = "Ho_ten<>'' AND Ho_ten<>'Họ tên (*)'"

            ' The screen's own matching, on a form built without its window.
            Dim form As Object = FormatterServices.GetUninitializedObject(GetType(frmGiaoVienImportExcel))
            ' CapNhatIDGiangVien is private, so it is found through reflection on the instance.
            Dim match As MethodInfo = GetType(frmGiaoVienImportExcel).GetMethod("CapNhatIDGiangVien", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim dv As DataView = match.Invoke(form, New Object() {sheet.DefaultView})
            Assert.Equal(2, dv.Count)
            ' Row A gets the known teacher's id and the faculty matched by name; "Nam" maps to 0
            ' and "Nữ" to 1.
            Assert.Equal(CInt(bll.getID_cb(code & "A")), CInt(dv(0)("ID_cb")))
            Assert.Equal(idKhoa, CInt(dv(0)("ID_khoa")))
            Assert.Equal(0, CInt(dv(0)("ID_gioi_tinh")))
            ' An unknown code is left with ID_cb 0, which Save treats as an insert.
            Assert.Equal(0, CInt(dv(1)("ID_cb")))
            Assert.Equal(1, CInt(dv(1)("ID_gioi_tinh")))

            ' What Save does with each row: update a matched teacher, insert the others.
            Assert.Equal(1, bll.Update_GiangVien(New GiangVien With {.ID_cb = dv(0)("ID_cb"), .Ma_cb = code & "A", .Ho_ten = "Nguyen Van Cu", .ID_khoa = idKhoa}))
            Assert.Equal(1, bll.Insert_GiangVien(New GiangVien With {.Ma_cb = code & "B", .Ho_ten = "Tran Thi Moi", .ID_gioi_tinh = 1}))
            Dim list As DataView = bll.LoadDanhSachGiaoVien.DefaultView
            ' In a DataView filter, * is the LIKE wildcard, so only this run's teachers remain.
            list.RowFilter = "Ma_cb LIKE '" & code & "*'"
            list.Sort = "Ma_cb"
            ' Sorted by code, A comes before B; A now carries the updated name.
            Assert.Equal(New String() {"Nguyen Van Cu", "Tran Thi Moi"}, list.Cast(Of DataRowView).Select(Function(r) CStr(r("Ho_ten"))).ToArray())
        Finally
            UDB.Execute("DELETE FROM tkbGiaoVien WHERE Ma_cb LIKE '" & code & "%'; DELETE FROM svKhoa WHERE ID_khoa = " & idKhoa)
        End Try
    End Sub

    <Fact>
    Public Sub Template_FilledWithTwoTeachers_ReadsBothAndSkipsTheLabelRow()
        ' Works on a temporary copy so the template file is never changed.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        IO.File.Copy("FileMauGiangVienImportExcel.xlsx", file)
        Try
            Using package As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(file))
                Dim sheet As OfficeOpenXml.ExcelWorksheet = package.Workbook.Worksheets(1)
                ' Fills the second column of rows 3 and 4 with the two names.
                sheet.Cells(3, 2).Value = "Nguyen Van A"
                sheet.Cells(4, 2).Value = "Tran Thi B"
                package.Save()
            End Using
            ' What Mở file and the sheet combo read, and the filter Save applies.
            Dim excel As New GarviLin.UniLibrary.ExportToExcel()
            ' Reads the first sheet name, as the sheet combo would list it.
            Dim sheetName As String = CStr(excel.GetSheetNameTable(file).Rows(0)("SheetName"))
            Dim dt As DataTable = excel.GetDataTable(file, sheetName, 1)
            For Each name As String In {"Ma_can_bo", "Ho_ten", "Ngay_sinh", "Gioi_tinh", "Email", "So_dien_thoai", "Chuc_danh", "Chuc_vu", "Hoc_ham", "Hoc_vi", "Ten_khoa", "Bo_mon", "Thinh_giang"}
                Assert.True(dt.Columns.Contains(name), name)
            Next
            ' The same filter the screen applies, which drops the label row and blank rows and
            ' leaves just the two names.
            dt.DefaultView.RowFilter = "Ho_ten<>'' AND Ho_ten<>'Họ tên (*)'"
            Assert.Equal(New String() {"Nguyen Van A", "Tran Thi B"}, dt.DefaultView.Cast(Of DataRowView).Select(Function(r) CStr(r("Ho_ten"))).ToArray())
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
