Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Exercises the shared catalog access class. Lookups map a fresh programme's IDs to a major,
''' codes, a cohort range and the students of a faculty year. A generic writer takes a table name
''' followed by column and value pairs. Report headings are stored per unit and report number. Rows
''' left by the generic and heading calls are removed with raw SQL.
''' </summary>
Public Class DanhMucTest
    <Fact>
    Public Sub Catalogs_AreReadAndWrittenByTableName_AndReportHeadingsKeptPerUnit()
        TestDatabase.Connect()
        Dim dal As New DanhMuc_DAL()
        Dim prog As Integer() = StudentOfficeTestData.NewProgramme()
        Dim lop As Integer = StudentOfficeTestData.NewLop(prog, 2032)
        Dim sv As Integer = StudentOfficeTestData.NewStudent(lop, "Lâm Văn Ý")
        ' The entry prog(3) resolves to the major ID prog(2).
        Assert.Equal(prog(2), dal.getID_Nganh_Load(prog(3)))
        Assert.Equal(dal.getMaNganh(prog(2)), dal.getMaHe(prog(0)))
        ' A class opened in 2032 gives its student the range "2032-2036".
        Assert.Equal("2032-2036", dal.LoadNienKhoa(sv))
        Assert.Equal(1, dal.DanhMuc_Khoa_Load(prog(0), 2032).Rows.Count)
        ' The filters are passed as strings, with an empty third argument, and only the one
        ' fixture student must match.
        Assert.Equal(1, dal.DanhSachSinhVien_Load(prog(0).ToString(), "2032", "", prog(2).ToString()).Rows.Count)
        ' The generic catalog writer on the ethnic-group table.
        Dim ma As String = FreshCode("DT")
        Assert.False(dal.DanhMuc_CheckName("svDanToc", "Ma_dan_toc", ma))
        ' A field given with an empty value is written too.
        dal.DanhMuc_Insert("svDanToc", "Ma_dan_toc", ma, "Dan_toc", "Mường", "Dan_toc_en", "")
        ' After the generic insert, the same code check turns True.
        Assert.True(dal.DanhMuc_CheckName("svDanToc", "Ma_dan_toc", ma))
        ' DanhMuc_Load takes the table, the key column, the wanted column and then a filter column
        ' with its value. The empty English name reads back as an empty string.
        Assert.Equal("", dal.DanhMuc_Load("svDanToc", "Ma_dan_toc", "Dan_toc_en", "Ma_dan_toc", ma).Rows(0)("Dan_toc_en"))
        ' The generic update names the key column and value, followed by the column to change and
        ' its new value.
        dal.DanhMuc_Update("svDanToc", "Ma_dan_toc", ma, "Dan_toc", "Khơ Mú")
        Assert.Equal("Khơ Mú", dal.DanhMuc_Load("svDanToc", "Ma_dan_toc", "Dan_toc", "Ma_dan_toc", ma).Rows(0)("Dan_toc").ToString())
        ' The test row is removed with raw SQL because no generic delete is called.
        UDB.Execute("DELETE FROM svDanToc WHERE Ma_dan_toc='" & ma & "'")
        Dim dv As String = FreshCode("")
        ' Heading rows are keyed by a unit code and a report number, 3 here.
        Assert.False(dal.CheckTieuDe_BaoCao(dv, 3))
        dal.InsertTieuDe_BaoCao(dv, 3, "BỘ GIÁO DỤC", "TRƯỜNG ĐẠI HỌC", "Hiệu trưởng", "", "", "", "A", "", "", "", "Hà Nội")
        Assert.True(dal.CheckTieuDe_BaoCao(dv, 3))
        dal.UpdateTieuDe_BaoCao(dv, 3, "BỘ GIÁO DỤC", "TRƯỜNG ĐẠI HỌC", "Hiệu trưởng", "", "", "", "B", "", "", "", "Hà Nội")
        Assert.Equal("B", dal.LoadTieuDe_BaoCao(dv, 3).Rows(0)("Tieu_de_nguoi_ky1").ToString())
        ' The unit code is also passed as the school-year value, which lets the cleanup below
        ' delete that row by Nam_hoc.
        Assert.Equal(1, dal.Insert_tochucthiquydinhdangky(1, dv, New Date(2032, 1, 1), New Date(2032, 1, 15)))
        UDB.Execute("DELETE FROM svToChucThiQuyDinhDangKy WHERE Nam_hoc='" & dv & "'")
        UDB.Execute("DELETE FROM htBaoCaoTieuDe WHERE ID_dv='" & dv & "'")
    End Sub
End Class
