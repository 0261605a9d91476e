Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports GarviLin.UniCore.Business
Imports GarviLin.UniCore.Entity
Imports Xunit

''' <summary>The teacher screens' jobs (002 UniCore) through the BLLs the screens call, on rows each test
''' makes and removes.</summary>
Public Class GiangVienTest
    ''' <summary>
    ''' Each test instance gets its own code, "T" plus the first 8 hex digits of a fresh GUID (9
    ''' characters), so its rows can be found by filters and removed by deletes keyed on that code
    ''' alone.
    ''' </summary>
    Private ReadOnly mCode As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly mBLL As New GiangVien_BLL
    ''' <summary>
    ''' Set by AddTeacher to the department row it creates; tests that filter on it must call
    ''' AddTeacher first.
    ''' </summary>
    Private mID_bm As Integer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the database connection is opened again before
    ''' every test.
    ''' </summary>
    Public Sub New()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
    End Sub

    ''' <summary>
    ''' The caller's SQL must be a single INSERT into a table with an auto-increment key;
    ''' LAST_INSERT_ID is run in the same batch so the new key comes back as the scalar.
    ''' </summary>
    Private Shared Function InsertRow(ByVal sql As String) As Integer
        Return CInt(UDB.ExecuteScalar(sql & "; SELECT LAST_INSERT_ID()"))
    End Function

    ''' <summary>What Add does: a visiting lecturer mCode placed in a fresh department.</summary>
    Private Function AddTeacher() As Integer
        mID_bm = InsertRow("INSERT INTO tkbBoMon (Ma_bo_mon, Bo_mon) VALUES ('" & mCode & "', 'BM " & mCode & "')")
        Dim gv As New GiangVien
        gv.Ma_cb = mCode : gv.Ho_ten = "Nguyen Van " & mCode : gv.Thinh_giang = True
        ' Checks that the code is free before inserting, the same duplicate check the Add path
        ' runs.
        Assert.False(mBLL.CheckExist_MaGiangVien(mCode))
        Assert.Equal(1, mBLL.Insert_GiangVien(gv))
        Dim objBoMonGV As New BoMonGiangVien
        objBoMonGV.ID_bm = mID_bm
        ' The teacher's id is taken as the highest id in the table, so this relies on no other
        ' teacher being inserted between Insert_GiangVien and this line.
        objBoMonGV.ID_cb = mBLL.GetMaxID_GiangVien
        Assert.Equal(1, New BoMonGiangVIen_BLL().Insert_BoMonGiangVien(objBoMonGV))
        Return objBoMonGV.ID_cb
    End Function

    Private Function ListRow(ByVal filter As String) As DataView
        ' The whole list is loaded and then narrowed in memory; RowFilter uses DataView expression
        ' syntax, not SQL.
        Dim dv As DataView = mBLL.LoadDanhSachGiaoVien.DefaultView
        ' The filter is ANDed onto the code match, so passing "1=1" gives just this test's
        ' teacher.
        dv.RowFilter = "Ma_cb = '" & mCode & "' AND " & filter
        Return dv
    End Function

    Private Sub CleanUp()
        ' Removes the teacher and, as the Delete test shows, the department link, and only then
        ' the department row the link pointed to.
        mBLL.Delete_GiangVien(CInt(mBLL.getID_cb(mCode)))
        UDB.Execute("DELETE FROM tkbBoMon WHERE Ma_bo_mon = '" & mCode & "'")
    End Sub

    <Fact>
    Public Sub Start_SignsTheUserInWithTheirClassesAndFillsTheFacultyCombo()
        Dim userID As Integer = InsertRow("INSERT INTO htUsers (UserName, ID_khoa, ID_Bomon) VALUES ('" & mCode & "', 7, 0)")
        Try
            UDB.Execute("INSERT INTO htUsersLop (UserID, ID_lop) VALUES (" & userID & ", 12), (" & userID & ", 5)")
            Dim users As New Users_BLL(3, mCode, False)
            Assert.Equal(1, users.Count)
            Assert.Equal(7, users(0).ID_khoa)
            ' Classes inserted as 12 then 5 are expected back as the string "5,12".
            Assert.Equal("5,12", users(0).dsID_lop)
            ' A name with one extra character must find no user, so the lookup matches whole
            ' names.
            Assert.Equal(0, New Users_BLL(3, mCode & "x", False).Count)
            Dim dtKhoa As DataTable = New DanhMuc_BLL().DanhMuc_Load("SELECT ID_khoa, Ten_khoa FROM svKhoa WHERE 1=1 ")
            Assert.Equal(New String() {"ID_khoa", "Ten_khoa"}, dtKhoa.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
        Finally
            ' Runs even when an assertion fails; class links are deleted before the user they
            ' belong to.
            UDB.Execute("DELETE FROM htUsersLop WHERE UserID = " & userID & "; DELETE FROM htUsers WHERE UserID = " & userID)
        End Try
    End Sub

    <Fact>
    Public Sub Filters_FindTheTeacherByDepartmentVisitingFlagAndName()
        Try
            AddTeacher()
            ' The lowercase "van" still matches "Nguyen Van ...", because DataView LIKE ignores
            ' case unless the table is set to be case-sensitive.
            Assert.Equal(1, ListRow("ID_bm = " & mID_bm & " AND Thinh_giang = 1 AND Ho_ten LIKE '%van " & mCode & "%'").Count)
            Assert.Equal(0, ListRow("Thinh_giang = 0").Count)
            ' Bo_mon does not come from the teacher row; it is expected from the department placed
            ' by AddTeacher.
            Assert.Equal("BM " & mCode, ListRow("1=1")(0)("Bo_mon"))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Add_SavesTheTeacherInTheDepartmentAndThenRefusesTheCode()
        Try
            Dim id As Integer = AddTeacher()
            Assert.Equal(id, mBLL.getID_cb(mCode))
            Assert.True(mBLL.CheckExist_MaGiangVien(mCode))
            Assert.Equal(1, CInt(UDB.ExecuteScalar("SELECT COUNT(*) FROM tkbBoMonGiangVien WHERE ID_cb = " & id & " AND ID_bm = " & mID_bm)))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Edit_WritesTheFormValuesAndTakesTheGivenNameFromTheFullName()
        Try
            Dim gv As New GiangVien
            gv.ID_cb = AddTeacher()
            ' Thinh_giang is left at its default False, so the update must overwrite the True that
            ' AddTeacher saved, which is checked below.
            gv.Ma_cb = mCode : gv.Ho_ten = "Tran Thi " & mCode & " Lan" : gv.ID_gioi_tinh = 1 : gv.Ngay_sinh = New Date(1980, 2, 3)
            Assert.Equal(1, mBLL.Update_GiangVien(gv))
            Dim row As DataRowView = ListRow("1=1")(0)
            ' From "Tran Thi T1234abcd Lan" the given name is expected to be "Lan", the last word
            ' of the full name.
            Assert.Equal("Lan", row("Ten"))
            Assert.Equal(gv.Ho_ten, row("Ho_ten"))
            Assert.Equal(New Date(1980, 2, 3), row("Ngay_sinh"))
            Assert.False(CBool(row("Thinh_giang")))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub SalaryFactor_IsStoredWithItsDecimals_UnderTheVietnameseCulture()
        ' Saved so the culture switch below cannot leak into later tests on this thread.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Dim id As Integer = AddTeacher()
            ' Under vi-VN the comma is the decimal separator, so 2.34 written as culture text
            ' would read "2,34"; the test expects the stored value to keep its decimals.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("vi-VN")
            Assert.Equal(1, New GarviLin.UniCore.DBManager.GiangVien_DAL().Update_GiangVien_HeSoLuong(id.ToString(), 2.34))
            Assert.Equal(2.34, CDbl(ListRow("1=1")(0)("He_so_luong")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheTeacherAndTheirDepartmentPlace()
        Try
            Dim id As Integer = AddTeacher()
            mBLL.Delete_GiangVien(id)
            Assert.False(mBLL.CheckExist_MaGiangVien(mCode))
            Assert.Equal(0, CInt(UDB.ExecuteScalar("SELECT COUNT(*) FROM tkbBoMonGiangVien WHERE ID_cb = " & id)))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Subjects_AddsATickedSubjectOnceAndRemovesIt()
        ' A subject coded with mCode, so the teacher's subject list can be matched by Ky_hieu.
        Dim idMon As Integer = InsertRow("INSERT INTO svMonHoc (Ky_hieu, Ten_mon) VALUES ('" & mCode & "', 'Mon " & mCode & "')")
        Try
            Dim objGVMD As New GiangVienMonDay
            objGVMD.ID_cb = AddTeacher()
            objGVMD.ID_mon = idMon
            Dim dvMon As DataView = New MonHoc_BLL().DanhSachHocPhan.DefaultView
            ' The new subject must appear once and unticked in the list the screen offers.
            dvMon.RowFilter = "ID_mon = " & idMon & " AND Chon = False"
            Assert.Equal(1, dvMon.Count)
            Dim clsGVMD As New GiangVienMonDay_BLL
            Assert.False(clsGVMD.CheckExist_GiangVienMonDay(objGVMD.ID_cb, idMon))
            Assert.Equal(1, clsGVMD.Insert_GiangVienMonDay(objGVMD))
            Assert.True(clsGVMD.CheckExist_GiangVienMonDay(objGVMD.ID_cb, idMon))
            Dim dtMonDay As DataTable = clsGVMD.Load_GiangVienMonDay(objGVMD.ID_cb)
            Assert.Equal(mCode, dtMonDay.Rows(0)("Ky_hieu"))
            Assert.False(CBool(dtMonDay.Rows(0)("Chon")))
            ' Deleting by teacher and subject must touch exactly one row, after which the
            ' teacher's list is empty.
            Assert.Equal(1, clsGVMD.Delete_GiangVienMonDay(objGVMD.ID_cb, idMon))
            Assert.Equal(0, clsGVMD.Load_GiangVienMonDay(objGVMD.ID_cb).Rows.Count)
        Finally
            CleanUp()
            ' The subject is removed after CleanUp has deleted the teacher.
            UDB.Execute("DELETE FROM svMonHoc WHERE ID_mon = " & idMon)
        End Try
    End Sub
End Class
