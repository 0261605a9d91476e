' Private helpers of the DiemMonHoc business class. They decide whether a grade record is barred
' from an exam and store that decision, set exam scores to zero for barred records, locate a
' record in arrDiem, and build the column set of the grade DataTable. The bar helpers key each
' DiemKhongThi row by ID_diem plus the shared fields mLan_hoc, mHoc_ky and mNam_hoc, and
' CapNhatLaiDiemThi also reads mLan_thi, so those fields must be set first. Add_Columns relies on
' dsThanhPhanDiem and Don_vi_su_dung being loaded before it runs.
Imports GarviLin.MarkCore.Enumeration
Imports GarviLin.MarkCore.DBManager
Imports System.Data.OleDb

Namespace Business
    Partial Public Class DiemMonHoc
#Region "constructors"
#End Region
#Region "properties"

#End Region
#Region "Private fields"

        ''' <summary>
        ''' Gets a reason from KhongDuDieuKienDuThi, using the component list, the TBCBP formula and
        ''' the practical or theory flags. If there is a reason, it writes or overwrites the
        ''' DiemKhongThi row for the current term; if not, it deletes that row.
        ''' </summary>
        Private Sub CapNhatKhongDuDieuKienDuThi(ByVal objDiem As Entity.Diem)
            Dim objDiemKhongThi As New Entity.DiemKhongThi
            Dim ly_do, ky_hieu As String
            ly_do = ""
            Dim b As Boolean = False
            ky_hieu = ""
            'TH: Thi lan 2
            If objDiem.dsDiemDanh.Count > 0 Then
                ' The first-attempt flag is read only from the first attendance entry. With no
                ' attendance rows, b stays False and the "K1" branch cannot be reached.
                b = objDiem.dsDiemDanh(0).Khong_thi_lan
            End If

            ly_do = KhongDuDieuKienDuThi(dsThanhPhanDiem, objDiem, Cong_thuc_tinh_diem_TBCBP, Mon_thuc_hanh, Mon_ly_thuyet_thuc_hanh, b)
            ' Any non-empty reason gives symbol "K", whatever b is. For example, reason "x" with b
            ' True gives "K" and Khong_thi_lan1 True.
            If ly_do <> "" Then
                ky_hieu = "K"
            End If
            ' Only when the general check finds no reason and b is True does the record get the
            ' fixed reason and symbol "K1". Reason "" with b False falls through to the delete
            ' below.
            If ly_do = "" And b Then
                ly_do = "Không đủ ĐK dự thi lần 1"
                ky_hieu = "K1"
            End If
            If ly_do <> "" Then
                objDiemKhongThi.ID_diem = objDiem.ID_diem
                objDiemKhongThi.Lan_hoc_kt = mLan_hoc
                objDiemKhongThi.Hoc_ky_kt = mHoc_ky
                objDiemKhongThi.Nam_hoc_kt = mNam_hoc
                objDiemKhongThi.Khong_thi_lan1 = b
                objDiemKhongThi.Ky_hieu_khong_thi = ky_hieu
                objDiemKhongThi.Ly_do_kt = ly_do
                objDiemKhongThi.Ghi_chu_kt = ""
                objDiemKhongThi.UserName = objDiem.UserName
                ' Exists-then-update makes reruns idempotent: recalculating the same term updates
                ' the one row for these four keys and adds no duplicate.
                If CheckExist_DiemKhongThi(objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc) Then
                    Update_DiemKhongThi(objDiemKhongThi, objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc)

                Else
                    Insert_DiemKhongThi(objDiemKhongThi)
                End If
            Else
                ' When no reason applies, the row for this term is removed, so a recalculation can
                ' lift a bar written earlier.
                Delete_DiemKhongThi(objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc)
            End If
        End Sub

        ''' <summary>
        ''' Sets the exam score to 0 and saves it when a bar record exists for the current term and
        ''' the exam row's Ghi_chu shows it was barred.
        ''' </summary>
        Private Sub CapNhatLaiDiemThi(ByVal objDiem As Entity.Diem, ByVal objDiemThi As Entity.DiemThi)
            '******************************************************************************************************************
            Dim idx = -1
            ' This Tim_idx belongs to the dsDiemKhongThi collection and searches by term keys. It
            ' is a different method from the private Tim_idx below, which searches arrDiem.
            idx = objDiem.dsDiemKhongThi.Tim_idx(mLan_hoc, mHoc_ky, mNam_hoc)
            ' From the second exam attempt on, a bar that applies only to the first attempt is
            ' ignored by resetting idx to -1.
            If idx >= 0 AndAlso mLan_thi > 1 AndAlso objDiem.dsDiemKhongThi(idx).Khong_thi_lan1 Then
                idx = -1
            End If


            ' Traced cases: Ghi_chu "K" is zeroed in any attempt, "K1" only when Lan_thi is 1, and
            ' other notes are never zeroed. And/Or do not short-circuit, but every operand is a
            ' plain comparison.
            If idx >= 0 And (objDiemThi.Ghi_chu = "K" Or (objDiemThi.Ghi_chu = "K1" And objDiemThi.Lan_thi = 1)) Then
                objDiemThi.Diem_thi = 0
                Update_DiemThi(objDiem.ID_diem, objDiemThi)
            End If
            '******************************************************************************************************************
        End Sub

        ''' <summary>
        ''' Kiểm tra + cập nhật các sinh viên không đủ điều kiện dự thi lý thuyết
        ''' </summary>
        ''' <param name="objDiem"></param>
        ''' <remarks></remarks>
        Private Sub CapNhatKhongDuDieuKienDuThiLyThuyet(ByVal objDiem As Entity.Diem)
            Dim objDiemKhongThi As New Entity.DiemKhongThi
            Dim ly_do, ky_hieu As String
            ly_do = ""
            ky_hieu = ""
            ' Theory eligibility depends only on the highest practical score and the
            ' Mon_chuyen_nganh flag, not on attendance or components.
            ly_do = KhongDuDieuKienDuThiPhanLT(objDiem.dsDiemThucHanh.Diem_thuc_hanh_max, Mon_chuyen_nganh)
            If ly_do <> "" Then
                ky_hieu = "K"
            End If
            If ly_do <> "" Then

                objDiemKhongThi.ID_diem = objDiem.ID_diem
                objDiemKhongThi.Lan_hoc_kt = mLan_hoc
                objDiemKhongThi.Hoc_ky_kt = mHoc_ky
                objDiemKhongThi.Nam_hoc_kt = mNam_hoc
                objDiemKhongThi.Khong_thi_lan1 = False
                objDiemKhongThi.Ky_hieu_khong_thi = ky_hieu
                objDiemKhongThi.Ly_do_kt = ly_do
                ' "LT" in Ghi_chu_kt and Duyet True set this row apart from the one written by
                ' CapNhatKhongDuDieuKienDuThi. Both methods use the same four keys, so whichever
                ' runs last decides the stored row.
                objDiemKhongThi.Ghi_chu_kt = "LT"
                objDiemKhongThi.Duyet = True
                objDiemKhongThi.UserName = objDiem.UserName
                If CheckExist_DiemKhongThi(objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc) Then
                    Update_DiemKhongThi(objDiemKhongThi, objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc)

                Else
                    Insert_DiemKhongThi(objDiemKhongThi)
                End If
            Else
                ' The delete uses the same keys as the general check. A finding of no theory
                ' reason therefore also removes a row that the general check wrote.
                Delete_DiemKhongThi(objDiem.ID_diem, mLan_hoc, mHoc_ky, mNam_hoc)
            End If
        End Sub

        ''' <summary>
        ''' Tìm index đối tượng Diem dựa trên ID_sv và ID_mon và ID_dt
        ''' </summary>
        ''' <param name="ID_sv"></param>
        ''' <param name="ID_mon"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function Tim_idx(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As Integer
            Dim objDiem As New Entity.Diem
            Dim index As Integer = 0
            ' Linear scan over arrDiem. It returns the first index matching all three IDs, so with
            ' duplicates the earliest wins; an empty list or no match gives -1.
            For index = 0 To arrDiem.Count - 1
                objDiem = arrDiem.Item(index)
                If objDiem.ID_sv = ID_sv And objDiem.ID_mon = ID_mon And objDiem.ID_dt = ID_dt Then
                    Return index
                End If
            Next
            Return -1
        End Function


        ''' <summary>
        ''' Tạo các cột cho bảng dữ liệu
        ''' </summary>
        ''' <param name="dtDiem"></param>
        ''' <remarks></remarks>
        Private Sub Add_Columns(ByVal dtDiem As DataTable)
            ' Columns added without a Contains guard throw DuplicateNameException if the table
            ' already has them. The guarded names below may already come from the caller's query
            ' schema.
            dtDiem.Columns.Add("STT", GetType(Integer))
            dtDiem.Columns.Add("status_edit", GetType(Boolean))
            dtDiem.Columns.Add("Locked", GetType(Boolean))
            dtDiem.Columns.Add("Locked_diem_TP", GetType(Boolean))
            dtDiem.Columns.Add("Locked_diem_thi", GetType(Boolean))
            dtDiem.Columns.Add("Locked_diem_thuc_hanh", GetType(Boolean))

            ' Columns added without a type default to String, so ID and index values here are
            ' stored as text.
            dtDiem.Columns.Add("ID_diem")
            dtDiem.Columns.Add("idx_diem")

            dtDiem.Columns.Add("idx_diem_danh")
            dtDiem.Columns.Add("idx_diem_thi")
            dtDiem.Columns.Add("idx_diem_thuc_hanh")

            dtDiem.Columns.Add("Hoc_ky_TP")
            dtDiem.Columns.Add("Nam_hoc_TP")

            dtDiem.Columns.Add("So_tiet_nghi")
            dtDiem.Columns.Add("So_tiet_nghi_TH")
            dtDiem.Columns.Add("Thieu_bai_thuc_hanh", GetType(Boolean))
            dtDiem.Columns.Add("Khong_thi_lan", GetType(Boolean))
            dtDiem.Columns.Add("TBCBP")
            ' Ghi_chu and Ghi_chu_khac are guarded because the source data may already supply
            ' them.
            If Not dtDiem.Columns.Contains("Ghi_chu") Then
                dtDiem.Columns.Add("Ghi_chu")
            End If
            If Not dtDiem.Columns.Contains("Ghi_chu_khac") Then
                dtDiem.Columns.Add("Ghi_chu_khac")
            End If

            dtDiem.Columns.Add("Khong_du_dieu_kien_thi")
            dtDiem.Columns.Add("Hoc_lai", GetType(Boolean))
            dtDiem.Columns.Add("Thi_lai", GetType(Boolean))
            dtDiem.Columns.Add("KhongDuDKThi")

            ' Score columns are typed Double so that grid sorting and arithmetic work numerically.
            ' Diem_thi_lan_truoc_dat is String because it may hold a non-numeric mark.
            dtDiem.Columns.Add("Diem_thi", GetType(Double))
            dtDiem.Columns.Add("Diem_thuong_mon", GetType(Double))
            dtDiem.Columns.Add("Diem_thi_lan_truoc_dat", GetType(String))

            dtDiem.Columns.Add("Diem_thuc_hanh", GetType(Double))
            dtDiem.Columns.Add("Diem_thuc_hanh_chu", GetType(String))
            dtDiem.Columns.Add("TB_diem_thi", GetType(Double))
            dtDiem.Columns.Add("TBCMH", GetType(Double))

            dtDiem.Columns.Add("Diem_chu")
            dtDiem.Columns.Add("Diem_so")
            dtDiem.Columns.Add("Cong_thuc_tinh_diem")
            dtDiem.Columns.Add("Du_lieu_tinh_diem")

            dtDiem.Columns.Add("Bac_dao_tao")
            '-----------------------------
            If Not dtDiem.Columns.Contains("ID_mon") Then
                dtDiem.Columns.Add("ID_mon")
            End If
            If Not dtDiem.Columns.Contains("Ky_hieu") Then
                dtDiem.Columns.Add("Ky_hieu")
            End If
            If Not dtDiem.Columns.Contains("Ten_mon") Then
                dtDiem.Columns.Add("Ten_mon")
            End If
            If Not dtDiem.Columns.Contains("Ten_tieng_anh") Then
                dtDiem.Columns.Add("Ten_tieng_anh")
            End If

            If Not dtDiem.Columns.Contains("Lan_hoc") Then
                dtDiem.Columns.Add("Lan_hoc")
            End If
            If Not dtDiem.Columns.Contains("Lan_thi") Then
                dtDiem.Columns.Add("Lan_thi")
            End If
            If Not dtDiem.Columns.Contains("Hoc_ky") Then
                dtDiem.Columns.Add("Hoc_ky")
            End If
            If Not dtDiem.Columns.Contains("Nam_hoc") Then
                dtDiem.Columns.Add("Nam_hoc")
            End If
            If Not dtDiem.Columns.Contains("Hoc_ky_thi") Then
                dtDiem.Columns.Add("Hoc_ky_thi")
            End If
            If Not dtDiem.Columns.Contains("Nam_hoc_thi") Then
                dtDiem.Columns.Add("Nam_hoc_thi")
            End If
            If Not dtDiem.Columns.Contains("So_tin_chi") Then
                dtDiem.Columns.Add("So_tin_chi")
            End If
            If Not dtDiem.Columns.Contains("So_tiet_LT") Then
                dtDiem.Columns.Add("So_tiet_LT")
            End If
            If Not dtDiem.Columns.Contains("So_tiet_TH") Then
                dtDiem.Columns.Add("So_tiet_TH")
            End If
            If Not dtDiem.Columns.Contains("Tong_so_tiet") Then
                dtDiem.Columns.Add("Tong_so_tiet")
            End If
            ' So_tiet_nghi is already added unconditionally above, so this guard always finds it
            ' and adds nothing.
            If Not dtDiem.Columns.Contains("So_tiet_nghi") Then
                dtDiem.Columns.Add("So_tiet_nghi")
            End If
            If Not dtDiem.Columns.Contains("Ngay_thi") Then
                dtDiem.Columns.Add("Ngay_thi")
            End If

            If Not dtDiem.Columns.Contains("Diem_thi_chu") Then
                dtDiem.Columns.Add("Diem_thi_chu")
            End If
            If Not dtDiem.Columns.Contains("TBCMH_chu") Then
                dtDiem.Columns.Add("TBCMH_chu")
            End If
            If Not dtDiem.Columns.Contains("Ma_khoa_phu_trach") Then
                dtDiem.Columns.Add("Ma_khoa_phu_trach")
            End If

            '****************************dữ liệu động về thành phần điểm *****************************
            For index = 0 To dsThanhPhanDiem.Count - 1
                If dsThanhPhanDiem(index).Checked Then
                    If Not dtDiem.Columns.Contains("TP" & dsThanhPhanDiem(index).ID_thanh_phan.ToString) Then
                        dtDiem.Columns.Add("TP" & dsThanhPhanDiem(index).ID_thanh_phan.ToString, GetType(Double))
                        dtDiem.Columns("TP" & dsThanhPhanDiem(index).ID_thanh_phan.ToString).DefaultValue = DBNull.Value
                    End If
                End If
            Next
            '******************************************************************************************
            Dim donvi_sudung = Don_vi_su_dung
            ' Only the two listed unit codes get the second set of score columns; "DHLDXH" instead
            ' gets Diem_chu_tp. Any other code adds none.
            If donvi_sudung = "DHYTOKYO" OrElse donvi_sudung = "CDVNSING" Then
                dtDiem.Columns.Add("Diem_thi2", GetType(Double))
                dtDiem.Columns.Add("Diem_thuc_hanh2", GetType(Double))
                dtDiem.Columns.Add("TBCMH2", GetType(String))
                dtDiem.Columns.Add("Diem_chu2")
                dtDiem.Columns.Add("Diem_so2")
            ElseIf donvi_sudung = "DHLDXH" Then
                dtDiem.Columns.Add("Diem_chu_tp")
            End If
            '----------------------------------
        End Sub

        ''' <summary>
        ''' Thin pass-through that creates a new DiemMonHoc_DAL on each call and returns its date
        ''' unchanged.
        ''' </summary>
        Private Function Get_NgayKetThucHoc(ByVal Loai_lop As Integer, ByVal ID_lop_tc As Integer) As Date
            Dim dao As New DiemMonHoc_DAL
            Return dao.Get_NgayKetThucHoc(Loai_lop, ID_lop_tc)
        End Function


#End Region

    End Class
End Namespace
