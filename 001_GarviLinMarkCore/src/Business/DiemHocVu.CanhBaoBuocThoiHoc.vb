' Judges one student's academic standing against the thresholds held in QC and QuyChe, in two
' steps: a warning check and a forced-withdrawal check. The warning method picks 10-point or
' 4-point averages by QC.Xet_canh_bao_va_xep_hang_theo_thang_diem. It then tests the cumulative
' average by study year, the whole-course average by semester count, each semester's average,
' outstanding failed credits, and failed credits and subjects in the semester, and joins the
' triggered messages into one reason. The withdrawal method reads counters the caller has already
' placed in a string dictionary and applies general rules, then extra rules for the unit named in
' Don_vi_su_dung. Both return a string dictionary with the reason under Ly_do and the weighed
' inputs, passed through ConvertDulieu, under Du_lieu_xet.
Namespace Business
    Partial Public Class DiemHocVu
        ''' <summary>
        ''' Builds the warning result for one student: objDiemTHSV carries the overall and
        ''' in-semester totals, DiemTongHopHocKy holds one entry per semester keyed by its ordinal,
        ''' Nam_thu is the study year and Ky_thu the number of semesters counted. All numbers are
        ''' stored into string-valued dictionaries, so callers read them back as text.
        ''' </summary>
        Private Function XetCanhBaoHocTapSinhVien(ByVal objDiemTHSV As Entity.DiemTongHopSinhVien, _
                                                  ByVal DiemTongHopHocKy As IDictionary(Of String, Entity.DiemTongHopSinhVien), _
                                                  ByVal Nam_thu As Integer, ByVal Ky_thu As Integer) As Dictionary(Of String, String)
            Try
                Dim objDiemHocKy As New Entity.DiemTongHopSinhVien
                Dim sumTBCTL As Double = 0
                Dim sumTBCTK As Double = 0
                Dim sumTBCHT As Double = 0
                Dim so_TC_no As Double = 0
                Dim Ket_qua_canh_bao_dang_ky As Boolean = False

                ' XetCanhBao collects only the triggered messages, keyed by rule; XetCanhBaoData
                ' records every value and threshold weighed, triggered or not; DuLieuTraVe is what
                ' is returned.
                Dim XetCanhBao As IDictionary(Of String, String) = New Dictionary(Of String, String)
                Dim XetCanhBaoData As IDictionary(Of String, String) = New Dictionary(Of String, String)
                Dim DuLieuTraVe As IDictionary(Of String, String) = New Dictionary(Of String, String)

                ' Scale 0 selects the 10-point averages and any other value selects the 4-point
                ' ones; the same choice is repeated for each semester below, so every comparison
                ' uses one scale.
                If QC.Xet_canh_bao_va_xep_hang_theo_thang_diem = 0 Then 'Xac dinh diem He 10 hay He 4 de sét canh bao
                    sumTBCTL = RoundUp(objDiemTHSV.TBCHT10_tich_luy, QC.TBCTL_lam_tron)
                    sumTBCTK = RoundUp(objDiemTHSV.TBCHT10, QC.TBCHT_lam_tron)
                Else
                    sumTBCTL = RoundUp(objDiemTHSV.TBCHT4_tich_luy, QC.TBCTL_lam_tron)
                    sumTBCTK = RoundUp(objDiemTHSV.TBCHT4, QC.TBCHT_lam_tron)
                End If

                'Dữ liệu xét
                XetCanhBaoData.Add("TBC_tich_luy", sumTBCTL)
                XetCanhBaoData.Add("TBC_toan_khoa", sumTBCTK)


                'Xét dòng thông báo cảnh báo ở Năm đào tạo
                Dim sCBNam As String = ""
                Select Case Nam_thu
                    Case 1
                        ' A threshold of 0 or less disables the rule, but it is still recorded
                        ' below, so the stored data shows what applied. For example, with
                        ' NamDau_TBCTL 2.0 and a rounded cumulative average of 1.8, the first-year
                        ' message is produced.
                        If sumTBCTL < QC.NamDau_TBCTL And QC.NamDau_TBCTL > 0 Then
                            sCBNam = "Điểm trung bình chung tích luỹ " & sumTBCTL.ToString & " đạt dưới " & _
                                     QC.NamDau_TBCTL.ToString & " sinh viên năm thứ nhất"
                        End If
                        XetCanhBaoData.Add("NamDau_TBCTL", QC.NamDau_TBCTL)
                    Case 2
                        If sumTBCTL < QC.NamThu2_TBCTL And QC.NamThu2_TBCTL > 0 Then
                            sCBNam = "Điểm trung bình chung tích luỹ " & sumTBCTL.ToString & " đạt dưới " & _
                                     QC.NamThu2_TBCTL.ToString & " sinh viên năm thứ hai"
                        End If
                        XetCanhBaoData.Add("NamThu2_TBCTL", QC.NamThu2_TBCTL)
                    Case 3
                        If sumTBCTL < QC.NamThu3_TBCTL And QC.NamThu3_TBCTL > 0 Then
                            sCBNam = "Điểm trung bình chung tích luỹ " & sumTBCTL.ToString & " đạt dưới " & _
                                     QC.NamThu3_TBCTL.ToString & " sinh viên năm thứ ba"
                        End If
                        XetCanhBaoData.Add("NamThu3_TBCTL", QC.NamThu3_TBCTL)
                    ' Year 4 and above falls here, and so does any value outside 1 to 3, such as
                    ' 0.
                    Case Else
                        If sumTBCTL < QC.TuNamThu4_TBCTL And QC.TuNamThu4_TBCTL > 0 Then
                            sCBNam = "Điểm trung bình chung tích luỹ " & sumTBCTL.ToString & " đạt dưới " & _
                                     QC.TuNamThu4_TBCTL.ToString & " sinh viên từ năm thứ tư"
                        End If
                        XetCanhBaoData.Add("TuNamThu4_TBCTL", QC.TuNamThu4_TBCTL)
                End Select


                'Xét dòng thông báo canh bao ở Kì
                Select Case Ky_thu
                    Case 2
                        If QC.TuKyThu2_TBCTK > 0 AndAlso sumTBCTK < QC.TuKyThu2_TBCTK Then
                            sCBNam = "Điểm trung bình chung toàn khóa " & sumTBCTK.ToString & " đạt dưới " & _
                                     QC.TuKyThu2_TBCTK.ToString & " sinh viên sau 2 học kỳ"
                        End If
                        XetCanhBaoData.Add("TuKyThu2_TBCTK", QC.TuKyThu2_TBCTK)
                    Case 3
                        If QC.TuKyThu3_TBCTK > 0 AndAlso sumTBCTK < QC.TuKyThu3_TBCTK Then
                            sCBNam = "Điểm trung bình chung toàn khóa " & sumTBCTK.ToString & " đạt dưới " & _
                                     QC.TuKyThu3_TBCTK.ToString & " sinh viên sau 3 học kỳ"
                        End If
                        XetCanhBaoData.Add("TuKyThu3_TBCTK", QC.TuKyThu3_TBCTK)
                    Case 4
                        If QC.TuKyThu4_TBCTK > 0 AndAlso sumTBCTK < QC.TuKyThu4_TBCTK Then
                            sCBNam = "Điểm trung bình chung toàn khóa " & sumTBCTK.ToString & " đạt dưới " & _
                                     QC.TuKyThu4_TBCTK.ToString & " sinh viên sau 4 học kỳ"
                        End If
                        XetCanhBaoData.Add("TuKyThu4_TBCTK", QC.TuKyThu4_TBCTK)
                    Case 5
                        If QC.TuKyThu5_TBCTK > 0 AndAlso sumTBCTK < QC.TuKyThu5_TBCTK Then
                            sCBNam = "Điểm trung bình chung toàn khóa " & sumTBCTK.ToString & " đạt dưới " & _
                                     QC.TuKyThu5_TBCTK.ToString & " sinh viên sau 5 học kỳ"
                        End If
                        XetCanhBaoData.Add("TuKyThu5_TBCTK", QC.TuKyThu5_TBCTK)
                    Case Is >= 6
                        If QC.TuKyThu6_TBCTK > 0 AndAlso sumTBCTK < QC.TuKyThu6_TBCTK Then
                            sCBNam = "Điểm trung bình chung toàn khóa " & sumTBCTK.ToString & " đạt dưới " & _
                                     QC.TuKyThu6_TBCTK.ToString & " sinh viên từ 6 học kỳ trở lên"
                        End If
                        XetCanhBaoData.Add("TuKyThu6_TBCTK", QC.TuKyThu6_TBCTK)
                End Select


                'Xét dòng thông báo canh bao ở Học kì và năm thứ
                Dim sCBKy As String = ""
                ' Each semester is judged on its own average, and a later failing semester
                ' overwrites sCBKy, so only the message for the last failing semester in
                ' enumeration order survives. After the loop, sumTBCHT holds the last semester's
                ' average, which is returned as TBC_ky_xet.
                For Each KeyHocKy As KeyValuePair(Of String, Entity.DiemTongHopSinhVien) In DiemTongHopHocKy
                    objDiemHocKy = KeyHocKy.Value
                    If QC.Xet_canh_bao_va_xep_hang_theo_thang_diem = 0 Then 'Xac dinh diem He 10 hay He 4 de sét canh bao
                        sumTBCHT = RoundUp(objDiemHocKy.TBCHT10, QC.TBCHT_lam_tron)
                    Else
                        sumTBCHT = RoundUp(objDiemHocKy.TBCHT4, QC.TBCHT_lam_tron)
                    End If

                    ' Key 1 marks the first semester of the course, which is judged against
                    ' KyDau_TBCTL; every other key uses KyBatKy_TBCTL.
                    If KeyHocKy.Key = 1 Then 'Là kỳ đầu tiên của khóa học
                        If sumTBCHT < QC.KyDau_TBCTL And QC.KyDau_TBCTL > 0 Then
                            sCBKy = "Điểm TBC là " & sumTBCHT.ToString & " đạt dưới " & _
                                     QC.KyDau_TBCTL.ToString & " đối với học kỳ đầu của khóa học"
                        End If
                    Else
                        'Không phải là kỳ đầu tiên của khóa học
                        If sumTBCHT < QC.KyBatKy_TBCTL And QC.KyBatKy_TBCTL > 0 Then
                            sCBKy = "Điểm TBC là " & sumTBCHT.ToString & " đạt dưới " & _
                                         QC.KyBatKy_TBCTL.ToString & " đối với các học kỳ tiếp theo"
                        End If
                    End If
                    ' Keys embed the semester key, as in TBCHT_hoc_ky_thu3, and cannot collide
                    ' because the source is itself a dictionary.
                    XetCanhBaoData.Add("TBCHT_hoc_ky_thu" & KeyHocKy.Key.ToString, sumTBCHT)
                Next

                ' For unit DHKTNA, a student with no semester results is treated as averaging 0
                ' and is warned whenever the later-semester rule is enabled.
                If DiemTongHopHocKy.Count = 0 AndAlso Don_vi_su_dung = "DHKTNA" AndAlso QC.KyBatKy_TBCTL > 0 Then
                    sCBKy = "Điểm TBC là 0 đạt dưới " & QC.KyBatKy_TBCTL.ToString & " đối với các học kỳ tiếp theo"
                End If
                XetCanhBaoData.Add("KyDau_TBCTL", QC.KyDau_TBCTL)
                XetCanhBaoData.Add("KyBatKy_TBCTL", QC.KyBatKy_TBCTL)


                'Xét dòng thông báo canh bao  ở dòng thông tin tin chỉ
                Dim sCBTinChiNo As String = ""
                ' Outstanding credits are the retake-exam total plus the relearn total. For
                ' example, 3 + 5 = 8 exceeds a limit of 6 and produces the message, while exactly
                ' 6 does not, because the test is strictly greater.
                so_TC_no = objDiemTHSV.Tong_so_hoc_trinh_thi_lai + objDiemTHSV.Tong_so_hoc_trinh_hoc_lai
                If so_TC_no > QC.Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon And _
                    QC.Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon > 0 Then
                    'số TC nợ quá quy chế cho phép
                    sCBTinChiNo = "Tổng số tín chỉ của các học phần bị điểm F còn tồn đọng tính từ đầu khoá học đến thời điểm xét là " & _
                                   so_TC_no.ToString & " vượt quá " & QC.Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon.ToString & " tín chỉ"
                Else
                    sCBTinChiNo = ""
                End If


                'Xét dòng thông báo canh bao  ở dòng thông tin tin chi no  thuộc kỳ xét
                Dim sCBTCNokhongDat As String = ""
                ' The limit is a percentage of the credits registered this semester: with 20
                ' registered and 50 percent, the bar is 10, so 11 failed credits trigger the
                ' message and 10 do not. A percentage of 0 or less disables the rule.
                If objDiemTHSV.Tong_so_tin_chi_no_trong_ky > objDiemTHSV.Tong_so_tin_chi_dang_ky_trong_ky * QC.Phan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk / 100 _
                   And QC.Phan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk > 0 Then
                    'số TC nợ trong kỳ quá quy chế cho phép
                    sCBTCNokhongDat = "Tổng số tín chỉ không đạt trong học kỳ là " & _
                                       objDiemTHSV.Tong_so_tin_chi_no_trong_ky.ToString & " TC > " & QC.Phan_tram_so_tc_khong_dat_so_voi_so_tin_chi_dk.ToString & _
                                       "% khối lượng đã đăng kí học trong học kỳ là " & objDiemTHSV.Tong_so_tin_chi_dang_ky_trong_ky.ToString & " TC"
                Else
                    sCBTCNokhongDat = ""
                End If

                'Xét dòng thông báo cảnh báo ở dòng thông tin môn học nợ
                Dim sCBMonHocNo As String = ""
                If QC.Tong_so_phan_tram_mon_no_trong_ky > 0 Then
                    ' Compares the failed share of registered subjects with the percentage: 3
                    ' failed of 6 gives 50, which is above a limit of 40, so the message is
                    ' produced.
                    If objDiemTHSV.Tong_so_mon_no_trong_ky / objDiemTHSV.Tong_so_mon_dang_ky_trong_ky * 100 > QC.Tong_so_phan_tram_mon_no_trong_ky Then
                        'số môn không đạt trong kỳ quá quy chế cho phép
                        sCBMonHocNo = "Tổng số môn học, mô-đun không đạt trong học kỳ là " & objDiemTHSV.Tong_so_mon_no_trong_ky.ToString & _
                                       " vượtt quá số " & QC.Tong_so_phan_tram_mon_no_trong_ky & " % khối lượng học tập đã đăng ký đầu kỳ là " & _
                                       objDiemTHSV.Tong_so_mon_dang_ky_trong_ky.ToString
                    End If
                Else
                    sCBMonHocNo = ""
                End If
                XetCanhBaoData.Add("Tong_so_tin_chi_no", so_TC_no)
                XetCanhBaoData.Add("Tong_so_tin_chi_no_quy_che", QC.Tong_so_tin_chi_diem_F_tu_dau_khoa_lon_hon)


                'Xét dòng thông báo canh bao
                If sCBNam <> "" Then XetCanhBao.Add("NamThu", sCBNam)
                ' Only non-empty messages become entries, so XetCanhBao.Count equals the number of
                ' rules that fired; the semester message is keyed with Ky_thu, as in KyThu4.
                If sCBKy <> "" Then XetCanhBao.Add("KyThu" & Ky_thu.ToString, sCBKy)
                If sCBTinChiNo <> "" Then XetCanhBao.Add("SoTinchiNo", sCBTinChiNo)
                If sCBTCNokhongDat <> "" Then XetCanhBao.Add("SoTinchiNoKy", sCBTCNokhongDat)
                If sCBMonHocNo <> "" Then XetCanhBao.Add("SoMonNoKy", sCBMonHocNo)

                'Tạo lý do dạng diễn văn
                Dim LyDo As String = ""
                ' Messages are joined with "; " in insertion order (year or course, semester,
                ' outstanding credits, semester credits, subjects), and the trailing separator is
                ' then trimmed.
                For Each KeyLydo As KeyValuePair(Of String, String) In XetCanhBao
                    LyDo = LyDo & KeyLydo.Value.ToString & "; "
                Next
                If LyDo <> "" Then LyDo = Left(LyDo, LyDo.Length - 2)

                'Nếu số điều kiện vi phạm quy chế không đủ thì không cảnh báo
                If XetCanhBao.Count < QuyChe.Thoa_man_so_dieu_kien And QuyChe.Thoa_man_so_dieu_kien > 0 Then
                    ' When QuyChe.Thoa_man_so_dieu_kien is positive and fewer rules fired than it
                    ' requires, the reason is cleared. For example, a requirement of 2 with a
                    ' single message gives an empty Ly_do, while the averages and Du_lieu_xet are
                    ' still returned.
                    LyDo = ""
                End If

                'Dữ liệu sẽ trả về
                DuLieuTraVe.Add("TBCTL", sumTBCTL)
                DuLieuTraVe.Add("TBCTK", sumTBCTK)
                ' Holds the average of the last semester visited in the loop, or 0 when the
                ' student had no semesters.
                DuLieuTraVe.Add("TBC_ky_xet", sumTBCHT)
                DuLieuTraVe.Add("Tong_so_tin_chi_no", so_TC_no)
                DuLieuTraVe.Add("Nam_dao_tao", Nam_thu)
                DuLieuTraVe.Add("Ly_do", LyDo)
                DuLieuTraVe.Add("Canh_bao_dang_ky_hoc", Ket_qua_canh_bao_dang_ky)
                DuLieuTraVe.Add("Du_lieu_xet", ConvertDulieu(XetCanhBaoData))
                Return DuLieuTraVe

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Decides forced withdrawal from counters the caller has already put into dataCanhbao;
        ''' each of the six keys read below must be present and convertible by CInt, or the call
        ''' throws. dvSVDangKy is consulted only for units DHLDXH and DHSPHN, where its row count is
        ''' the trigger.
        ''' </summary>
        Private Function XetBuocThoiHocSinhVien(ByVal dataCanhbao As IDictionary(Of String, String), ByVal dvSVDangKy As DataView) As Dictionary(Of String, String)
            Dim BuocThoihoc As New Dictionary(Of String, String)
            Dim LyDo As String = ""
            Dim LyDoTemp As String = ""
            Dim LyDoTemp1 As String = ""
            Dim LyDoTemp2 As String = ""
            Dim LyDoTemp4 As String = ""


            Dim So_lan_canh_bao As Integer = CInt(dataCanhbao("So_lan_canh_bao"))
            Dim So_lan_canh_bao_lien_tiep As Integer = CInt(dataCanhbao("So_lan_canh_bao_lien_tiep"))
            Dim Ky_canh_bao_lien_tiep As String = dataCanhbao("Ky_canh_bao_lien_tiep")
            Dim Co_diem_hoc_ky_bang_khong As Integer = CInt(dataCanhbao("Diem_hoc_ky_bang_khong"))
            Dim So_ky_toi_da As Integer = CInt(dataCanhbao("So_ky_toi_da"))
            Dim So_ky_da_hoc As Integer = CInt(dataCanhbao("So_ky_da_hoc"))

            'Xét bước thôi học
            If QC.So_lan_canh_bao > 0 AndAlso So_lan_canh_bao >= QC.So_lan_canh_bao Then
                ' Reaching the limit already triggers (>=), unlike the strict comparisons in the
                ' warning method; a limit of 0 or less disables each rule.
                LyDoTemp = "Có số lần cảnh báo kết quả học tập là " & So_lan_canh_bao.ToString & " vi phạm quy chế quy định là " & QC.So_lan_canh_bao.ToString
            End If
            If QC.Canh_bao_lien_tiep > 0 AndAlso So_lan_canh_bao_lien_tiep >= QC.Canh_bao_lien_tiep Then
                LyDoTemp1 = "Có số lần cảnh báo liên tiếp kết quả học tập là " & So_lan_canh_bao_lien_tiep.ToString & " vi phạm quy chế quy định là " & QC.Canh_bao_lien_tiep.ToString
            End If
            ' So_ky_toi_da comes from dataCanhbao rather than QC, so the caller sets the maximum;
            ' for example, 12 semesters studied against a maximum of 12 triggers this reason.
            If So_ky_toi_da > 0 AndAlso So_ky_da_hoc >= So_ky_toi_da Then
                LyDoTemp2 = "Số kỳ đã học " & So_ky_da_hoc.ToString & " vượt quá thời gian tối đa được phép học tại trường quy định " & So_ky_toi_da.ToString & " kỳ"
            End If

            ' Unit rules run after the general ones: DHLDXH replaces the consecutive-warning and
            ' time-limit texts with its own wording, and each unit case may set the extra reason
            ' LyDoTemp4.
            Select Case Don_vi_su_dung
                Case "DHLDXH"
                    If QC.Canh_bao_lien_tiep > 0 AndAlso So_lan_canh_bao_lien_tiep >= QC.Canh_bao_lien_tiep Then
                        LyDoTemp1 = "Sinh viên bị buộc thôi học vì " & QC.Canh_bao_lien_tiep.ToString & " lần cảnh báo liên tiếp " & Ky_canh_bao_lien_tiep
                    End If

                    If So_ky_toi_da > 0 AndAlso So_ky_da_hoc >= So_ky_toi_da Then
                        LyDoTemp2 = "Sinh viên bị buộc thôi học vì vượt quá thời gian học tại trường"
                    End If

                    ' Each row of dvSVDangKy is listed as Kỳ, its Hoc_ky value, an underscore and
                    ' its Nam_hoc value; rows are joined by "; " and the trailing separator is
                    ' trimmed.
                    If dvSVDangKy.Count >= 2 Then
                        Dim str_Ky_canh_bao_lien_tiep1 As String = ""
                        For i As Integer = 0 To dvSVDangKy.Count - 1
                            str_Ky_canh_bao_lien_tiep1 = str_Ky_canh_bao_lien_tiep1 & "Kỳ " & dvSVDangKy(i)("Hoc_ky").ToString & "_" & _
                                                         dvSVDangKy(i)("Nam_hoc").ToString & "; "
                        Next
                        If str_Ky_canh_bao_lien_tiep1 <> "" Then str_Ky_canh_bao_lien_tiep1 = Left(str_Ky_canh_bao_lien_tiep1, str_Ky_canh_bao_lien_tiep1.Length - 2)
                        LyDoTemp4 = "Sinh viên bị buộc thôi học vì không đăng ký/ không có thời khóa biểu 2 kỳ học liên tiếp: " & str_Ky_canh_bao_lien_tiep1
                    End If


                Case "DHSPHN"
                    ' For DHSPHN, a single row in dvSVDangKy is enough to trigger withdrawal.
                    If dvSVDangKy.Count >= 1 Then
                        LyDoTemp4 = "Sinh viên bị buộc thôi học vì không đăng ký học bị coi là Tự ý bỏ học"
                    End If
                Case "DHCNQN"
                    ' For DHCNQN, the Diem_hoc_ky_bang_khong counter supplied by the caller
                    ' triggers withdrawal once it is 1 or more.
                    If Co_diem_hoc_ky_bang_khong >= 1 Then
                        LyDoTemp4 = "Sinh viên bị buộc thôi học vì có điểm TBC hoc kỳ bằng 0 ở một học kỳ chính"
                    End If
            End Select


            'Lý do bước thôi học
            If LyDoTemp <> "" Then LyDo = LyDoTemp & "; "
            ' Reasons are appended in a fixed order (warning count, consecutive warnings, time
            ' limit, unit rule) and the trailing "; " is trimmed; if none fired, Ly_do is empty.
            If LyDoTemp1 <> "" Then LyDo = LyDo & LyDoTemp1 & "; "
            If LyDoTemp2 <> "" Then LyDo = LyDo & LyDoTemp2 & "; "
            If LyDoTemp4 <> "" Then LyDo = LyDo & LyDoTemp4 & "; "
            If LyDo <> "" Then LyDo = Left(LyDo, LyDo.Length - 2)

            'Dữ liệu sẽ trả về
            dataCanhbao.Add("So_lan_canh_bao_quy_che", QC.So_lan_canh_bao)
            BuocThoihoc.Add("Ly_do", LyDo)
            ' dataCanhbao now also carries So_lan_canh_bao_quy_che, added to the caller's own
            ' dictionary, so passing the same dictionary a second time makes that Add throw.
            BuocThoihoc.Add("Du_lieu_xet", ConvertDulieu(dataCanhbao))

            Return BuocThoihoc
        End Function

    End Class
End Namespace
