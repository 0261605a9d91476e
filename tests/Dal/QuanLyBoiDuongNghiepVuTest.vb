Imports GarviLin.DAL.DBManager
Imports GarviLin.Machine
Imports Xunit

''' <summary>
''' Tests the two training-course lists of QuanLyBoiDuongNghiepVu_DAL for one department: every
''' course of its staff, and one highest course per staff member. Certificate types and courses are
''' inserted directly and deleted before the department.
''' </summary>
Public Class QuanLyBoiDuongNghiepVuTest
    ''' <summary>Training courses of a department's staff: every course, and each one's highest.</summary>
    <Fact>
    Public Sub QuanLyBoiDuongNghiepVu_ListsTheCourses()
        Call New Connect_data_DALL().ConnectDatabase(TestDatabase.ConnectionString, 0)
        Dim pb As Integer = NewPhongBan()
        Dim cb As Integer = NewStaff(pb), cb2 As Integer = NewStaff(pb, "Tran Thi B")
        ' Thu_tu_loai_van_bang orders the certificate types; this one gets 1 and the next one 2.
        Dim vb1 As Integer = CInt(UDB.SelectTable("INSERT INTO hrLoaiVanBang (Thu_tu_loai_van_bang, Ten_loai_van_bang) VALUES (1, 'Chung chi'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        Dim vb2 As Integer = CInt(UDB.SelectTable("INSERT INTO hrLoaiVanBang (Thu_tu_loai_van_bang, Ten_loai_van_bang) VALUES (2, 'Chung nhan cao cap'); SELECT LAST_INSERT_ID()").Rows(0)(0))
        ' cb takes an order-2 course in 2015 and an order-1 course in 2018, so the later course is
        ' not the highest.
        UDB.Execute("INSERT INTO hrDaoTaoBoiDuong (ID_can_bo, Tu_thang_nam_boi_duong, ID_loai_van_bang_boi_duong, Ten_don_vi_boi_duong) VALUES (" &
                    cb & ", '2015-01', " & vb2 & ", 'Hoc vien'), (" & cb & ", '2018-01', " & vb1 & ", 'So'), (" & cb2 & ", '2019-01', " & vb1 & ", 'So')")
        Dim dal As New QuanLyBoiDuongNghiepVu_DAL()
        Assert.Equal(3, dal.Load_BoiDuongNghiepVuQuaTrinh_List(pb.ToString()).Rows.Count)
        Dim cao As DataTable = dal.Load_BoiDuongNghiepVuCaoNhat_List(pb.ToString())
        ' Three courses collapse to one row per staff member: cb and cb2.
        Assert.Equal(2, cao.Rows.Count)
        ' For cb, the order-2 type is expected over the later order-1 course.
        Assert.Equal("Chung nhan cao cap", CStr(cao.Select("ID_can_bo = " & cb)(0)("Loai_van_bang")))
        UDB.Execute("DELETE FROM hrDaoTaoBoiDuong WHERE ID_can_bo IN (" & cb & ", " & cb2 & ")")
        UDB.Execute("DELETE FROM hrLoaiVanBang WHERE ID_loai_van_bang IN (" & vb1 & ", " & vb2 & ")")
        DropPhongBan(pb)
    End Sub
End Class
