Imports GarviLin.Machine
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.Entity
Imports Xunit

''' <summary>J14: documents handed in against those the system requires.</summary>
Public Class GiayToNhanTongHopTest
    <Fact>
    Public Sub Load_DanhSachSinhVien_GiayToNop_TongHop_MarksTheRequiredDocumentsHandedIn()
        Dim data As New MarkCoreData()
        Try
            ' Two document types are required (Bat_buoc 1) and one is optional, all for the
            ' fixture's system.
            Dim hocBa As Integer = MarkCoreData.NewId("INSERT INTO svLoaiGiayTo (Ten_giay_to, ID_he, Bat_buoc) VALUES ('Học bạ', " & data.ID_he & ", 1)")
            Dim giayKhaiSinh As Integer = MarkCoreData.NewId("INSERT INTO svLoaiGiayTo (Ten_giay_to, ID_he, Bat_buoc) VALUES ('Giấy khai sinh', " & data.ID_he & ", 1)")
            Dim anh As Integer = MarkCoreData.NewId("INSERT INTO svLoaiGiayTo (Ten_giay_to, ID_he, Bat_buoc) VALUES ('Ảnh', " & data.ID_he & ", 0)")
            ' Student 0 handed in both required documents, with the note "bản sao" on one of them.
            ' Student 1 handed in only the optional one.
            UDB.Execute("INSERT INTO svHoSoNop (ID_sv, ID_giay_to, Ghi_chu_nop) VALUES (" & data.ID_sv(0) & ", " & hocBa & ", 'bản sao'), (" &
                        data.ID_sv(0) & ", " & giayKhaiSinh & ", ''), (" & data.ID_sv(1) & ", " & anh & ", '')")
            Dim lop As New Lop()
            lop.ID_he = data.ID_he : lop.dsID_lop = data.ID_lop.ToString()
            Dim gt As New GiayToNhanTongHop(data.ID_he, "test")
            ' There is one row per class student, three in all, and a "GT" column for each
            ' required type.
            Dim dv As DataView = gt.Load_DanhSachSinhVien_GiayToNop_TongHop(0, 0, 0, lop)
            ' Only the two required types count as requested.
            Assert.Equal(2, gt.dvGiayToYeuCau.Count)
            Assert.Equal(3, dv.Count)
            dv.RowFilter = "ID_sv = " & data.ID_sv(0)
            Assert.Equal("x", dv(0)("GT" & hocBa))
            Assert.Equal("x", dv(0)("GT" & giayKhaiSinh))
            ' The note of the handed-in document is carried into the row.
            Assert.Equal("bản sao", dv(0)("Ghi_chu_giay_to"))
            dv.RowFilter = "ID_sv = " & data.ID_sv(1)
            ' A required document not handed in leaves DBNull. The optional type gets no column
            ' even though student 1 handed it in.
            Assert.True(IsDBNull(dv(0)("GT" & hocBa)))
            Assert.False(dv.Table.Columns.Contains("GT" & anh))
        Finally
            ' Hand-in rows go before the types they refer to.
            UDB.Execute("DELETE FROM svHoSoNop WHERE ID_sv IN (" & String.Join(",", data.ID_sv) & ")")
            UDB.Execute("DELETE FROM svLoaiGiayTo WHERE ID_he = " & data.ID_he)
            data.Remove()
        End Try
    End Sub
End Class
