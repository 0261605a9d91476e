Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports Xunit

''' <summary>Scholarship ranking (XetHocBong) over first-attempt term grades and term conduct scores.</summary>
Public Class XetHocBongTest
    ''' <summary>Three students with the term grade and conduct given; the system's bands XS / GI / KH.</summary>
    Private Shared Function Candidates(ByVal data As MarkCoreData, ByVal g1 As Double, ByVal rl1 As Double, ByVal g2 As Double, ByVal rl2 As Double) As XetHocBong
        ' Student 0 gets 9.0, A and 4 in the course; students 1 and 2 get the given grades with B
        ' and 3.
        DiemTongHopTest.Bands(data)
        DiemTongHopTest.Grade(data, 0, data.ID_mon, 1, 9.0, "A", 4)
        DiemTongHopTest.Grade(data, 1, data.ID_mon, 1, g1, "B", 3)
        DiemTongHopTest.Grade(data, 2, data.ID_mon, 1, g2, "B", 3)
        ' The conduct figures are passed in pairs that add up to 92 for student 0, and to rl1 and
        ' rl2 for students 1 and 2.
        DiemRenLuyenTongHopTest.ConductMarks(data, 30, 62, 20, rl1 - 20, 20, rl2 - 20)
        ' Three bands with grade, 4-point and conduct floors: XS from 9, 3.6 and 90 pays
        ' 3,000,000; GI from 8, 3.2 and 80 pays 2,000,000; KH from 7, 2.5 and 65 pays 1,000,000.
        UDB.Execute("INSERT INTO svXepLoaiHocBong (ID_he, Ten_xep_loai, Ma_xep_loai, Tu_diem_ht, Tu_diem_ht4, Tu_diem_rl, So_tien) VALUES (" & data.ID_he & ", 'Xuất sắc', 'XS', 9, 3.6, 90, 3000000), (" &
                    data.ID_he & ", 'Giỏi', 'GI', 8, 3.2, 80, 2000000), (" & data.ID_he & ", 'Khá', 'KH', 7, 2.5, 65, 1000000)")
        Dim hb As New XetHocBong(data.ID_he, "test")
        ' A quota of two scholarships.
        hb.So_xuat_hb = 2
        Return hb
    End Function

    ''' <summary>
    ''' Removes awards, bands, conduct and summaries first, because they refer to the students and
    ''' system that Remove deletes.
    ''' </summary>
    Private Shared Sub Cleanup(ByVal data As MarkCoreData)
        UDB.Execute("DELETE FROM svDanhSachHocBong WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
        UDB.Execute("DELETE FROM svXepLoaiHocBong WHERE ID_he = " & data.ID_he)
        DiemRenLuyenTongHopTest.RemoveConduct(data)
        DiemTongHopTest.RemoveSummaries(data)
        data.Remove()
    End Sub

    <Fact>
    Public Sub Scholarships_GoToTheBestRankedUpToTheQuota_WithTheirBandsAmount()
        Dim data As New MarkCoreData()
        Try
            ' Student 1, with 8.0 and 85, meets GI; student 2, with 7.5 and 70, meets only KH;
            ' student 0 meets XS.
            Dim hb As XetHocBong = Candidates(data, 8.0, 85, 7.5, 70)
            Dim lop As GarviLin.MarkCore.Entity.Lop = DiemTongHopTest.ClassOf(data)
            Dim dv As DataView = hb.Load_DanhSachSinhVien_XetHocBong(1, 1, MarkCoreData.Nam_hoc, lop)
            Assert.Equal(3, dv.Count)
            ' With a quota of 2, students 0 and 1 are saved and student 2 is left out.
            hb.XetDuyetHocBong(1, 1, MarkCoreData.Nam_hoc, dv, lop.dsID_lop)
            ' Sorted by amount, highest first, so row 0 is the XS award.
            Dim saved As DataTable = UDB.SelectTable("SELECT b.ID_sv, b.HB_HT, x.Ma_xep_loai FROM svDanhSachHocBong b JOIN svXepLoaiHocBong x ON x.ID_xep_loai_hb = b.ID_xep_loai_hb WHERE b.Hoc_ky = 1 AND b.ID_sv IN (" & String.Join(",", data.ID_sv) & ") ORDER BY b.HB_HT DESC")
            Assert.Equal(2, saved.Rows.Count)
            Assert.Equal(data.ID_sv(0), CInt(saved.Rows(0)("ID_sv")))
            Assert.Equal("XS", saved.Rows(0)("Ma_xep_loai"))
            Assert.Equal(3000000.0, CDbl(saved.Rows(0)("HB_HT")))
            Assert.Equal("GI", saved.Rows(1)("Ma_xep_loai"))
            ' A quota that covers every eligible student saves them all.
            hb.So_xuat_hb = 3
            ' Reloads the candidates and approves again with a quota of 3.
            hb.XetDuyetHocBong(1, 1, MarkCoreData.Nam_hoc, hb.Load_DanhSachSinhVien_XetHocBong(1, 1, MarkCoreData.Nam_hoc, lop, False), lop.dsID_lop)
            Assert.Equal(3, CInt(MarkCoreData.Value("SELECT COUNT(*) FROM svDanhSachHocBong WHERE Hoc_ky = 1 AND ID_sv IN (" & String.Join(",", data.ID_sv) & ")")))
        Finally
            Cleanup(data)
        End Try
    End Sub

    <Fact>
    Public Sub ATieAtTheCut_IsDroppedWhole_OrTakenWhole()
        Dim data As New MarkCoreData()
        Try
            ' Students 1 and 2 tie on 8.0 and 85, so the second and third places share one rank at
            ' the cut of 2.
            Dim hb As XetHocBong = Candidates(data, 8.0, 85, 8.0, 85)
            Dim lop As GarviLin.MarkCore.Entity.Lop = DiemTongHopTest.ClassOf(data)
            Dim dv As DataView = hb.Load_DanhSachSinhVien_XetHocBong(1, 1, MarkCoreData.Nam_hoc, lop)
            hb.XetDuyetHocBong(1, 1, MarkCoreData.Nam_hoc, dv, lop.dsID_lop)
            Dim count As String = "SELECT COUNT(*) FROM svDanhSachHocBong WHERE Hoc_ky = 1 AND ID_sv IN (" & String.Join(",", data.ID_sv) & ")"
            ' Only student 0 is saved; the tied pair is left out as a whole.
            Assert.Equal(1, CInt(MarkCoreData.Value(count)))
            ' With this flag set, the tied pair is taken as a whole, which gives 3.
            hb.Lay_nhieu_hon = True
            hb.XetDuyetHocBong(1, 1, MarkCoreData.Nam_hoc, hb.Load_DanhSachSinhVien_XetHocBong(1, 1, MarkCoreData.Nam_hoc, lop, False), lop.dsID_lop)
            Assert.Equal(3, CInt(MarkCoreData.Value(count)))
        Finally
            Cleanup(data)
        End Try
    End Sub
End Class
