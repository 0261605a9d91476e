' Copies database rows into grade entity objects for DiemMonHoc and builds the list of grade
' components that the class works with. Each Convert function reads one DataRow into a new entity.
' Empty or DBNull columns become 0 or False, or the field keeps its default, depending on the
' column. Load_ThanhPhanMon loads a level's components through DiemMonHoc_DAL, appends them to the
' shared dsThanhPhanDiem list, and decides which are checked and with what ratio. That decision
' comes from the formula in Cong_thuc_tinh_diem_TBCHP when it is non-empty, or otherwise from
' previously saved components. The other Load functions forward their arguments to DiemMonHoc_DAL
' and return its table.
Imports GarviLin.MarkCore.DBManager
Imports System.Data
Imports GarviLin.MarkCore.Entity
Namespace Business
Partial Public Class DiemMonHoc

#Region "Private DiemMonHoc DB & vice versa"
    ''' <summary>
    ''' ID_he comes from the class field mID_he, not from the row. Emptiness is tested with ToString
    ''' = "", which is true for DBNull because DBNull converts to an empty string. Columns read
    ''' without that test (ID_diem, ID_dv, ID_sv, ID_mon, ID_dt, Hoc_ky, Nam_hoc) raise an
    ''' InvalidCastException on DBNull, and the Catch passes it on to the caller.
    ''' </summary>
    Private Function ConvertDiem(ByVal dr As DataRow) As Diem
        Try
            Dim item As New Diem
            item.ID_he = mID_he
            item.ID_diem = CInt(dr("ID_diem"))
            item.ID_dv = CStr(dr("ID_dv"))
            item.ID_sv = CInt(dr("ID_sv"))
            item.ID_mon = CInt(dr("ID_mon"))
            ' An empty Mon_thuc_hanh leaves the entity's default value in place, whereas the
            ' period counts below are set to 0 explicitly.
            If dr("Mon_thuc_hanh").ToString <> "" Then item.Mon_thuc_hanh = CBool(dr("Mon_thuc_hanh"))
            item.ID_dt = CInt(dr("ID_dt"))
            If dr("So_tiet_nghi").ToString = "" Then
                item.So_tiet_nghi = 0
            Else
                item.So_tiet_nghi = CInt(dr("So_tiet_nghi"))
            End If
            If dr("So_tiet").ToString = "" Then
                item.So_tiet = 0
            Else
                item.So_tiet = CInt(dr("So_tiet"))
            End If
            If dr("Ly_thuyet").ToString = "" Then
                item.So_tiet_ly_thuyet = 0
            Else
                item.So_tiet_ly_thuyet = CInt(dr("Ly_thuyet"))
            End If
            If dr("Thuc_hanh").ToString = "" Then
                item.So_tiet_thuc_hanh = 0
            Else
                item.So_tiet_thuc_hanh = CInt(dr("Thuc_hanh"))
            End If
            ' An empty Diem_thuong_mon is skipped, so the field keeps whatever the Diem
            ' constructor gave it rather than being forced to 0.
            If dr("Diem_thuong_mon").ToString <> "" Then
                item.Diem_thuong_mon = CDbl(dr("Diem_thuong_mon"))
            End If
            item.Hoc_ky = CInt(dr("Hoc_ky"))
            item.Nam_hoc = CStr(dr("Nam_hoc"))
            ' IIf evaluates both arguments but returns only the chosen one, so DBNull never
            ' reaches CBool or CDbl. For example, an empty So_hoc_trinh gives CDbl(0) = 0.
            item.Mon_ly_thuyet_thuc_hanh = CBool(IIf(dr("Mon_ly_thuyet_thuc_hanh").ToString = "", False, dr("Mon_ly_thuyet_thuc_hanh")))
            item.So_hoc_trinh = CDbl(IIf(dr("So_hoc_trinh").ToString = "", 0, dr("So_hoc_trinh")))
            item.So_hoc_trinh_thuc_hanh = CDbl(IIf(dr("So_hoc_trinh_thuc_hanh").ToString = "", 0, dr("So_hoc_trinh_thuc_hanh")))
            ' The entity's Locked is filled from the Locked_diem column, because each grade table
            ' here has its own lock column name.
            item.Locked = CInt(IIf(dr("Locked_diem").ToString = "", 0, dr("Locked_diem")))
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Integer fields are parsed from their text and skipped when empty, so they keep their
    ''' defaults. The text fields take an empty string for DBNull.
    ''' </summary>
    Private Function ConvertDiemKhongThi(ByVal dr As DataRow) As DiemKhongThi
        Try
            Dim item As New DiemKhongThi
            If dr("ID_diem_kt").ToString <> "" Then item.ID_diem_kt = CInt(dr("ID_diem_kt").ToString)
            If dr("ID_diem").ToString <> "" Then item.ID_diem = CInt(dr("ID_diem").ToString)
            If dr("Lan_hoc_kt").ToString <> "" Then item.Lan_hoc_kt = CInt(dr("Lan_hoc_kt").ToString)
            If dr("Hoc_ky_kt").ToString <> "" Then item.Hoc_ky_kt = CInt(dr("Hoc_ky_kt").ToString)
            item.Nam_hoc_kt = dr("Nam_hoc_kt").ToString
            ' Khong_thi_lan1 and Duyet have no empty test, so the column text must be something
            ' CBool can parse, such as True or False.
            item.Khong_thi_lan1 = CBool(dr("Khong_thi_lan1").ToString)
            item.Ly_do_kt = dr("Ly_do_kt").ToString
            item.Ky_hieu_khong_thi = dr("Ky_hieu_khong_thi").ToString
            item.Ghi_chu_kt = dr("Ghi_chu_kt").ToString
            item.Duyet = CBool(dr("Duyet").ToString)
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The identifying fields, TBCHP and the attempt, term and year fields are parsed from their
    ''' text with no empty test. Only Diem_so and ID_diem_goc are optional and keep their defaults
    ''' when empty.
    ''' </summary>
    Private Function ConvertDiemHocPhan(ByVal dr As DataRow) As DiemHocPhan
        Try
            Dim item As New DiemHocPhan
            item.ID_diem_hp = CInt(dr("ID_diem_hp").ToString)
            item.ID_diem = CInt(dr("ID_diem").ToString)
            item.Lan_thi_hp = CInt(dr("Lan_thi_hp").ToString)
            item.Lan_hoc_hp = CInt(dr("Lan_hoc_hp").ToString)
            item.Hoc_ky_hp = CInt(dr("Hoc_ky_hp").ToString)
            item.Nam_hoc_hp = dr("Nam_hoc_hp").ToString
            item.TBCHP = CDbl(dr("TBCHP").ToString)
            item.Diem_chu = dr("Diem_chu").ToString

            If dr("Diem_so").ToString <> "" Then item.Diem_so = CDbl(dr("Diem_so").ToString)
            If dr("ID_diem_goc").ToString <> "" Then item.ID_diem_goc = CInt(dr("ID_diem_goc").ToString)
            item.Cong_thuc_tinh_diem = dr("Cong_thuc_tinh_diem").ToString
            item.Du_lieu_tinh_diem = dr("Du_lieu_tinh_diem").ToString
            item.Ghi_chu_hp = dr("Ghi_chu_hp").ToString
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lock and attempt columns carry the _dd suffix, and Ghi_chu is read from Ghi_chu_dd.
    ''' </summary>
    Private Function ConvertDiemDanh(ByVal dr As DataRow) As DiemDanh
        Try
            Dim item As New DiemDanh
            item.Lan_hoc_dd = CInt(dr("Lan_hoc_dd"))
            item.Hoc_ky_dd = CInt(dr("Hoc_ky_dd"))
            item.Nam_hoc_dd = CStr(dr("Nam_hoc_dd"))
            item.So_tiet_nghi = CDbl(dr("So_tiet_nghi"))
            item.So_tiet_nghi_TH = CDbl(dr("So_tiet_nghi_TH"))
            item.Thieu_bai_thuc_hanh = CByte(IIf(dr("Thieu_bai_thuc_hanh").ToString = "", 0, dr("Thieu_bai_thuc_hanh")))
            ' An empty value becomes 0 before conversion, so CBool yields False.
            item.Khong_thi_lan = CBool(IIf(dr("Khong_thi_lan").ToString = "", 0, dr("Khong_thi_lan")))
            item.Ghi_chu = dr("Ghi_chu_dd").ToString
            item.Locked_dd = CInt(dr("Locked_dd"))
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Ty_le, Diem and the attempt fields are required. Only the group fields below tolerate empty
    ''' values.
    ''' </summary>
    Private Function ConvertDiemThanhPhan(ByVal dr As DataRow) As DiemThanhPhan
        Try
            Dim item As New DiemThanhPhan
            item.ID_thanh_phan = CInt(dr("ID_thanh_phan"))
            item.Ty_le = CDbl(dr("Ty_le"))
            item.Diem = CDbl(dr("Diem").ToString)
            item.Ly_do = CStr(dr("Ly_do"))
            item.Locked = CInt(dr("Locked_tp"))
            item.Lan_kiem_tra = CInt(dr("Lan_kiem_tra"))
            item.Lan_hoc_TP = CInt(dr("Lan_hoc_TP"))
            item.Hoc_ky_TP = CInt(dr("Hoc_ky_TP"))
            item.Nam_hoc_TP = CStr(dr("Nam_hoc_TP"))
            ' Prefixing "0" turns an empty value into "0", which parses as 0, and leaves other
            ' digits unchanged in value. For example, "2" becomes "02", which is 2, and a
            ' Ty_le_nhom of "0.3" becomes "00.3", which is 0.3.
            item.Nhom_thanh_phan = CInt("0" + dr("Nhom_thanh_phan").ToString)
            item.Ty_le_nhom = CDbl("0" + dr("Ty_le_nhom").ToString)
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function ConvertDiemThi(ByVal dr As DataRow) As DiemThi
        Try
            Dim item As New DiemThi
            item.Lan_thi = CInt(dr("Lan_thi"))
            item.Diem_thi = CDbl(dr("Diem_thi"))
            item.TBCMH = CDbl(dr("TBCMH"))
            ' The letter grade is trimmed, which drops any padding the stored value may carry.
            item.Diem_chu = dr("Diem_chu").ToString.Trim
            If dr("Diem_so").ToString() <> "" Then
                item.Diem_so = CDbl(dr("Diem_so").ToString())
            End If
            item.Ghi_chu = dr("Ghi_chu").ToString
            item.Ghi_chu_khac = dr("Ghi_chu_khac").ToString
            ' An empty Locked_thi maps to 0; the other numeric exam columns must hold values.
            item.Locked = CInt(IIf(dr("Locked_thi").ToString = "", 0, dr("Locked_thi")))
            item.Lan_hoc_thi = CInt(dr("Lan_hoc_thi"))
            item.Hoc_ky_thi = CInt(dr("Hoc_ky_thi"))
            item.Nam_hoc_thi = CStr(dr("Nam_hoc_thi"))
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function ConvertDiemThucHanh(ByVal dr As DataRow) As DiemThucHanh
        Try
            Dim item As New DiemThucHanh
            item.Lan_thi_thuc_hanh = CInt(dr("Lan_thi_thuc_hanh"))
            item.Diem_thuc_hanh = CDbl(dr("Diem_thuc_hanh"))
            item.Ghi_chu = dr("Ghi_chu").ToString
            ' The same empty-to-0 rule is applied to the practical exam's own lock column.
            item.Locked = CInt(IIf(dr("Locked_thuc_hanh").ToString = "", 0, dr("Locked_thuc_hanh")))
            item.Lan_hoc_thuc_hanh = CInt(dr("Lan_hoc_thuc_hanh"))
            item.Hoc_ky_thuc_hanh = CInt(dr("Hoc_ky_thuc_hanh"))
            item.Nam_hoc_thuc_hanh = CStr(dr("Nam_hoc_thuc_hanh"))
            Return item
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Returns the level's component table with an added Chon column that holds each component's
    ''' final Checked state. Every component row is also appended to dsThanhPhanDiem, and the later
    ''' steps edit those list entries.
    ''' </summary>
    Private Function Load_ThanhPhanMon(ByVal ID_dv As String, ByVal ID_he As Integer _
                                       , ByVal dtThanhPhanDiem As DataTable _
                                       , Optional ByVal Chon_thanh_phan_mac_dinh As Boolean = False) As DataTable
        Dim ks As New DiemMonHoc_DAL
        Dim dtThanhPhanMon = ks.Load_ThanhPhanMon(ID_he)
        ' Rows whose component is not found in dsThanhPhanDiem at the end keep DBNull in Chon.
        dtThanhPhanMon.Columns.Add("Chon", GetType(Boolean))
        'Tim thanh phan diem da dang ky hay chua
        For i As Integer = 0 To dtThanhPhanMon.Rows.Count - 1
            Dim tp As New ThanhPhanDiem
            tp.ID_thanh_phan = CInt(dtThanhPhanMon.Rows(i)("ID_thanh_phan"))
            tp.STT = CInt(dtThanhPhanMon.Rows(i)("STT"))
            tp.Ky_hieu = dtThanhPhanMon.Rows(i)("Ky_hieu").ToString.Trim
            tp.Ten_thanh_phan = dtThanhPhanMon.Rows(i)("Ten_thanh_phan").ToString
            tp.Ty_le = CDbl(dtThanhPhanMon.Rows(i)("Ty_le"))
            tp.Thuc_hanh = CBool(IIf(dtThanhPhanMon.Rows(i)("Thuc_hanh").ToString = "", False, dtThanhPhanMon.Rows(i)("Thuc_hanh")))
            ' Chon_mac_dinh supplies the default check state, which the formula or saved-component
            ' steps below may override.
            tp.Checked = CBool(dtThanhPhanMon.Rows(i)("Chon_mac_dinh"))
            tp.Chuyen_can = CBool(dtThanhPhanMon.Rows(i)("Chuyen_can"))
            tp.Nhom_thanh_phan = CInt(IIf(dtThanhPhanMon.Rows(i)("Nhom_thanh_phan").ToString = "", 0, dtThanhPhanMon.Rows(i)("Nhom_thanh_phan")))
            tp.Ky_hieu_nhom = dtThanhPhanMon.Rows(i)("Ky_hieu_nhom").ToString
            tp.Ty_le_nhom = CDbl(IIf(dtThanhPhanMon.Rows(i)("Ty_le_nhom").ToString = "", 0, dtThanhPhanMon.Rows(i)("Ty_le_nhom")))
            tp.Id_he = CInt(IIf(dtThanhPhanMon.Rows(i)("ID_he").ToString = "", 0, dtThanhPhanMon.Rows(i)("ID_he")))
            'Neu la mon luan van thiet ke theo cong thuc
            If Cong_thuc_tinh_diem_TBCHP <> "" Then
                ' This is a substring test on the formula text. With the formula "KTTX*0.5 +
                ' KT1*0.5" and the symbol "KT1", the component is checked. getTyLeCongThuc's ratio
                ' replaces both Ty_le and Ty_le_nhom only when it is above 0; otherwise the ratios
                ' read from the table stay.
                If Cong_thuc_tinh_diem_TBCHP.Contains(tp.Ky_hieu) Then
                    Dim ty_le_tp As Double = getTyLeCongThuc(Cong_thuc_tinh_diem_TBCHP, tp.Ky_hieu)
                    If ty_le_tp > 0 Then
                        tp.Ty_le = ty_le_tp
                        tp.Ty_le_nhom = ty_le_tp
                    End If
                    tp.Checked = True
                Else
                    tp.Checked = False
                End If
            End If
            ' The component is appended whether or not the formula mentions it, so the list
            ' mirrors every row of dtThanhPhanMon.
            dsThanhPhanDiem.Add(tp)
        Next
        'Neu la mon luan van thiet ke theo cong thuc thi tim ty le tu cong thuc da tinh
        If Cong_thuc_tinh_diem_TBCHP <> "" AndAlso Don_vi_su_dung = "DHMOHN" Then
            PhanTichCongThucDiem()
        End If
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            'Khong nhung hien thi thong tin chon thanh phan cu
            If dtThanhPhanDiem.Rows.Count > 0 Then
                ' With Chon_thanh_phan_mac_dinh set to True, the default checks stay and saved
                ' components are checked on top of them. Otherwise only saved components end up
                ' checked.
                If Not Chon_thanh_phan_mac_dinh Then
                    'Xoa AutoCheck
                    For i As Integer = 0 To dsThanhPhanDiem.Count - 1
                        dsThanhPhanDiem(i).Checked = False
                    Next
                End If
                'Cap nhat lai so thanh phan diem da chon
                So_thanh_phan_chon = 0 'Reset 
                'Mark Checked
                For i As Integer = 0 To dtThanhPhanDiem.Rows.Count - 1
                    ' Tim_idx yields a negative index for an ID absent from the list. Such saved
                    ' rows are ignored and not counted in So_thanh_phan_chon.
                    Dim idx As Integer = dsThanhPhanDiem.Tim_idx(CInt(dtThanhPhanDiem.Rows(i)("ID_thanh_phan")))
                    If idx >= 0 Then
                        ' A saved ratio that is empty or not above 0 falls back to 1. For example,
                        ' 0 gives 1 and 0.3 gives 0.3.
                        If dtThanhPhanDiem.Rows(i)("Ty_le").ToString <> "" AndAlso CDbl(dtThanhPhanDiem.Rows(i)("Ty_le")) > 0 Then
                            dsThanhPhanDiem(idx).Ty_le = CDbl(dtThanhPhanDiem.Rows(i)("Ty_le"))
                        Else
                            dsThanhPhanDiem(idx).Ty_le = 1
                        End If
                        ' A saved group of "0" keeps the list's group values. An empty group
                        ' passes this test and, through the "0" prefix, sets both group fields to
                        ' 0.
                        If dtThanhPhanDiem.Rows(i)("Nhom_thanh_phan").ToString <> "0" Then
                            dsThanhPhanDiem(idx).Nhom_thanh_phan = CInt("0" + dtThanhPhanDiem.Rows(i)("Nhom_thanh_phan").ToString)
                            dsThanhPhanDiem(idx).Ty_le_nhom = CDbl("0" + dtThanhPhanDiem.Rows(i)("Ty_le_nhom").ToString)
                        End If
                        dsThanhPhanDiem(idx).Checked = True
                        So_thanh_phan_chon += 1
                    End If
                Next
            End If
        End If
        'Mark mac dinh 
        For i As Integer = 0 To dtThanhPhanMon.Rows.Count - 1
            ' Copies the final Checked state of each component into the returned table so the
            ' caller sees the selection.
            Dim idx As Integer = dsThanhPhanDiem.Tim_idx(CInt(dtThanhPhanMon.Rows(i)("ID_thanh_phan")))
            If idx >= 0 Then dtThanhPhanMon.Rows(i)("Chon") = dsThanhPhanDiem(idx).Checked
        Next
        Return dtThanhPhanMon
    End Function

    ''' <summary>
    ''' Phan tich cong thuc tu bang diem da nhap
    ''' Cong_thuc_tinh_diem_TBCHP
    ''' </summary>
    Private Sub PhanTichCongThucDiem()
        ' "((" selects the grouped formula format. That branch records on QC that ratio-based
        ' calculation is off and sets QC.Diem_kiem_tra_dat to 0. Tokens are split on spaces, and
        ' each token containing a component symbol is split on "*". If its last piece is numeric,
        ' the component is checked with Ty_le 1 and Ty_le_nhom set to that number: "Q1*3" gives
        ' Ty_le_nhom 3, while "((KTTX" has no "*" and is left alone. Neither branch ever unchecks
        ' a component.
        If Cong_thuc_tinh_diem_TBCHP.Contains("((") Then
            QC.Tinh_theo_ty_le_thanh_phan = False
            QC.Diem_kiem_tra_dat = 0
            'ej ((KTTX * 2 + Q1 * 3 + Q2 * 5)/10 * 30% + KTHK * 70%
            Dim dsCongThuc() = Cong_thuc_tinh_diem_TBCHP.Split(CChar(" "))
            For i = 0 To dsCongThuc.Length - 1
                'Kiem tra tung thanh phan bien
                For j As Integer = 0 To dsThanhPhanDiem.Count - 1
                    If dsCongThuc(i).Contains(dsThanhPhanDiem.Item(j).Ky_hieu) Then
                        Dim chuoi_check() = dsCongThuc(i).Split(CChar("*"))
                        If chuoi_check.Length > 1 AndAlso IsNumeric(chuoi_check(chuoi_check.Length - 1)) Then
                            dsThanhPhanDiem.Item(j).Checked = True
                            dsThanhPhanDiem.Item(j).Ty_le = 1
                            dsThanhPhanDiem.Item(j).Ty_le_nhom = CDbl(chuoi_check(chuoi_check.Length - 1)) 'Mark la thanh phan nhom
                        End If
                    End If
                Next
            Next
        Else
            ' Without "((", each "+" term containing a symbol is split on "*", and a numeric
            ' second piece becomes Ty_le. In "KT1*0.4+KT2*0.6", KT2 gets Ty_le 0.6 and is checked.
            QC.Tinh_theo_ty_le_thanh_phan = True
            'KTTX*0.5 + (KT1*0.6 + KT2*0.6 + KT3*4 + KT4*3)*0.5
            'Cong thuc tinh diem thi dua theo ty le
            Dim dsCongThuc() = Cong_thuc_tinh_diem_TBCHP.Split(CChar("+"))
            For i = 0 To dsCongThuc.Length - 1
                For j As Integer = 0 To dsThanhPhanDiem.Count - 1
                    If dsCongThuc(i).Contains(dsThanhPhanDiem.Item(j).Ky_hieu) Then
                        Dim chuoi_check() = dsCongThuc(i).Split(CChar("*"))
                        If chuoi_check.Length > 1 AndAlso IsNumeric(chuoi_check(1)) Then 'Dang dung KT1*0.6
                            dsThanhPhanDiem.Item(j).Checked = True
                            dsThanhPhanDiem.Item(j).Ty_le = CDbl(chuoi_check(1))
                        End If
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Forwards the student and training-program IDs to the DAL and returns its table unchanged.
    ''' </summary>
    Private Function Load_BangDiemSimhVien_ChuongTrinhDaoTao(ByVal ID_sv As Integer, ByVal ID_dt As Integer) As DataTable
        Dim ks As New DiemMonHoc_DAL
        Dim dt As DataTable = ks.Load_BangDiemSimhVien_ChuongTrinhDaoTao(ID_sv, ID_dt)
        Return dt
    End Function

    ''' <summary>
    ''' Forwards ID_dv, attempt, term, year, subject and grade ID to the DAL query and returns the
    ''' result as is.
    ''' </summary>
    Private Function Load_ThanhPhanMonDiemID_diem(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_diem As Integer) As DataTable
        Dim ks As New DiemMonHoc_DAL
        Dim dt As DataTable = ks.Load_ThanhPhanMonDiemID_diem(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_diem)
        Return dt
    End Function

    ''' <summary>
    ''' Same as the previous loader, but the DAL query selects by the class-list string dsID_lop
    ''' instead of a single grade ID.
    ''' </summary>
    Private Function Load_ThanhPhanMonDiemLopHanhChinh(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String) As DataTable
        Dim ks As New DiemMonHoc_DAL
        Dim dt As DataTable = ks.Load_ThanhPhanMonDiem_LopHanhChinh(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop)
        Return dt
    End Function

End Class

End Namespace
