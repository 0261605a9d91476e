' Decides a student's end-of-year academic standing under three regulation variants. Each variant
' is a private function of the partial DiemHocVu class and reads its thresholds from the shared QC
' member, so QC must hold the intended regulation before any of them is called. Every variant
' takes a yearly summary and a whole-course summary, and derives owed units as retake-exam units
' plus retake-course units. It returns a string dictionary holding those inputs, a numeric status
' under Trang_thai, readable reasons under Noi_dung_xet, and the checked figures passed through
' ConvertDulieu under Du_lieu_xet. Reasons are joined with "; " and the trailing separator is cut
' off with Left.
Imports GarviLin.MarkCore.Entity
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports GarviLin.MachineBase
Imports GarviLin.MarkCore.Entity.Painters
Imports GarviLin.MachineBase.ConvertExtension

Namespace Business
    Partial Public Class DiemHocVu

#Region "Hàm khác"

        'Xét lên lớp
        ''' <summary>
        ''' Rules for regulation 25. Status 0 means promoted, 1 means not eligible to continue, and
        ''' 2 means dismissed with the reasons joined by "; ". QC must be assigned before this runs,
        ''' because every threshold is read from it.
        ''' </summary>
        Private Function XetLenLopThoiHocNgungHocQC25(ByVal objDiemNamTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal objDiemKhoaTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal So_ky_toi_da As Integer,
                                                      ByVal So_ky_da_hoc As Integer,
                                                      ByVal Nam_thu As Integer) As IDictionary(Of String, String)
            Try
                ' Du_lieu collects the figures and thresholds that were checked, while KQ is the
                ' returned result; both are String-to-String, so numeric values are turned into
                ' text as they are added.
                Dim Du_lieu = New Dictionary(Of String, String)()
                Dim KQ = New Dictionary(Of String, String)()

                Dim Ket_qua = ""
                Dim Ket_qua_thoi_hoc_TBCHT_Nam = ""
                Dim Ket_qua_thoi_hoc_TBCHT_Khoa = ""
                Dim Ket_qua_thoi_hoc_so_ky_hoc = ""

                Dim TBCHT_Nam = objDiemNamTHSV.TBCHT10
                Dim TBCHT_toan_khoa = objDiemKhoaTHSV.TBCHT10
                ' Owed units come from the whole-course summary only, e.g. 6 retake-exam units
                ' plus 4 retake-course units give 10.
                Dim Tong_so_hoc_trinh_no = objDiemKhoaTHSV.Tong_so_hoc_trinh_thi_lai + objDiemKhoaTHSV.Tong_so_hoc_trinh_hoc_lai


                Du_lieu.Add("TBCHT_nam", TBCHT_Nam)
                Du_lieu.Add("TBCHT_toan_khoa", TBCHT_toan_khoa)
                Du_lieu.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)
                Du_lieu.Add("So_ky_toi_da", So_ky_toi_da)
                Du_lieu.Add("So_ky_da_hoc", So_ky_da_hoc)
                Du_lieu.Add("Nam_thu", Nam_thu)

                ' KQ starts with the three computed figures; exactly one branch below then adds
                ' Trang_thai, Noi_dung_xet and Du_lieu_xet once each, since a repeated key would
                ' make Dictionary.Add throw.
                KQ.Add("TBCHT_nam", TBCHT_Nam)
                KQ.Add("TBCHT_toan_khoa", TBCHT_toan_khoa)
                KQ.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)

                'Bắt đầu xét điều kiện
                If (TBCHT_Nam >= QC.Hoc_tiep_TBCHT_nam And Tong_so_hoc_trinh_no < QC.Hoc_tiep_so_hoc_trinh_no And So_ky_da_hoc <= So_ky_toi_da) Then
                    ' Promotion needs all three conditions together: yearly average at or above
                    ' the continue threshold, owed units strictly below their limit, and semesters
                    ' studied not beyond the maximum.
                    KQ.Add("Trang_thai", 0)
                    KQ.Add("Noi_dung_xet", "Lên lớp")
                    KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
                Else
                    ' Outside promotion, each dismissal reason is checked on its own so several
                    ' can be reported together; the yearly threshold is logged into Du_lieu
                    ' whether or not it was crossed.
                    If (TBCHT_Nam < QC.Thoi_hoc_TBCHT) Then
                        Ket_qua_thoi_hoc_TBCHT_Nam = "Có điểm trung bình chung học tập của năm học là " + TBCHT_Nam.ToString() + " dưới " + QC.Thoi_hoc_TBCHT.ToString()
                    End If
                    Du_lieu.Add("Thoi_hoc_TBCHT", QC.Thoi_hoc_TBCHT)


                    ' The course-wide threshold depends on the year of study: 2, 3, and 4 or above
                    ' each use their own value, while year 1 or lower matches no case, so no
                    ' course-wide reason or threshold is recorded.
                    Select Case (Nam_thu)
                        Case 2
                            If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_2nam_dau Then
                                Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_2nam_dau.ToString() + "sau hai năm học"
                            End If
                            Du_lieu.Add("Thoi_hoc_TBCHT_2nam_dau", QC.Thoi_hoc_TBCHT_2nam_dau)
                        Case 3
                            If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_3nam_dau Then
                                Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_3nam_dau.ToString() + "sau ba năm học"
                            End If
                            Du_lieu.Add("Thoi_hoc_TBCHT_3nam_dau", QC.Thoi_hoc_TBCHT_3nam_dau)
                        Case Is >= 4
                            If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_4nam_dau Then
                                Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_4nam_dau.ToString() + " từ 4 năm học trở lên"
                            End If
                            Du_lieu.Add("Thoi_hoc_TBCHT_4nam_dau", QC.Thoi_hoc_TBCHT_4nam_dau)
                    End Select

                    ' Exceeding the semester limit also blocks promotion above, so a student in
                    ' that situation always ends with status 2 here.
                    If (So_ky_da_hoc > So_ky_toi_da) Then
                        Ket_qua_thoi_hoc_so_ky_hoc = "Số kỳ đã học " + So_ky_da_hoc.ToString() + " vượt quá thời gian tối đa được phép học tại trường quy định " + So_ky_toi_da.ToString() + " kỳ"
                    End If

                    ' Reasons are appended in a fixed order (yearly average, course average,
                    ' semesters), each followed by "; ".
                    If (Ket_qua_thoi_hoc_TBCHT_Nam <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_TBCHT_Nam + "; "
                    End If

                    If (Ket_qua_thoi_hoc_TBCHT_Khoa <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_TBCHT_Khoa + "; "
                    End If

                    If (Ket_qua_thoi_hoc_so_ky_hoc <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_so_ky_hoc + "; "
                    End If

                    If (Ket_qua <> "") Then
                        ' Ket_qua is non-empty here, so it ends with "; " from the last appended
                        ' reason; cutting two characters removes exactly that separator.
                        Ket_qua = Left(Ket_qua, Ket_qua.Length - 2)
                        KQ.Add("Trang_thai", 2)
                        KQ.Add("Noi_dung_xet", Ket_qua)
                        KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))

                    Else
                        ' Reached when promotion failed yet no dismissal rule fired, e.g. with
                        ' hypothetical thresholds of 5.0 to continue and 3.5 for dismissal, a
                        ' first-year average of 4.8 with semesters in range lands here.
                        KQ.Add("Trang_thai", 1)
                        KQ.Add("Noi_dung_xet", "Không đủ điều kiện để học tiếp")
                        KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
                    End If
                End If


                Return KQ
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' Same flow and status codes as the regulation 25 variant, but each average threshold
        ''' applies only when it is greater than zero, so a zero in QC switches that rule off; the
        ''' course-wide average is compared with one Thoi_hoc_TBCHT_toan_khoa value whatever the
        ''' year, and Nam_thu is only logged.
        ''' </summary>
        Private Function XetLenLopThoiHocNgungHocQC40(ByVal objDiemNamTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal objDiemKhoaTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal So_ky_toi_da As Integer,
                                                      ByVal So_ky_da_hoc As Integer,
                                                      ByVal Nam_thu As Integer) As IDictionary(Of String, String)
            Try
                Dim Du_lieu = New Dictionary(Of String, String)()
                Dim KQ = New Dictionary(Of String, String)()

                Dim Ket_qua = ""
                Dim Ket_qua_thoi_hoc_TBCHT_Nam = ""
                Dim Ket_qua_thoi_hoc_TBCHT_Khoa = ""
                Dim Ket_qua_thoi_hoc_so_ky_hoc = ""

                Dim TBCHT_Nam = objDiemNamTHSV.TBCHT10
                Dim TBCHT_toan_khoa = objDiemKhoaTHSV.TBCHT10
                Dim Tong_so_hoc_trinh_no = objDiemKhoaTHSV.Tong_so_hoc_trinh_thi_lai + objDiemKhoaTHSV.Tong_so_hoc_trinh_hoc_lai


                Du_lieu.Add("TBCHT_nam", TBCHT_Nam)
                Du_lieu.Add("TBCHT_toan_khoa", TBCHT_toan_khoa)
                Du_lieu.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)
                Du_lieu.Add("So_ky_toi_da", So_ky_toi_da)
                Du_lieu.Add("So_ky_da_hoc", So_ky_da_hoc)
                Du_lieu.Add("Nam_thu", Nam_thu)

                KQ.Add("TBCHT_nam", TBCHT_Nam)
                KQ.Add("TBCHT_toan_khoa", TBCHT_toan_khoa)
                KQ.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)

                'Bắt đầu xét điều kiện
                If (TBCHT_Nam >= QC.Hoc_tiep_TBCHT_nam And Tong_so_hoc_trinh_no < QC.Hoc_tiep_so_hoc_trinh_no And So_ky_da_hoc <= So_ky_toi_da) Then
                    KQ.Add("Trang_thai", 0)
                    KQ.Add("Noi_dung_xet", "Lên lớp")
                    KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
                Else
                    If (TBCHT_Nam < QC.Thoi_hoc_TBCHT And QC.Thoi_hoc_TBCHT > 0) Then
                        Ket_qua_thoi_hoc_TBCHT_Nam = "Có điểm trung bình chung học tập của năm học là " + TBCHT_Nam.ToString() + " dưới " + QC.Thoi_hoc_TBCHT.ToString()
                        ' Unlike regulation 25, the yearly threshold enters Du_lieu only when this
                        ' rule fires, and the course-wide threshold is never logged.
                        Du_lieu.Add("Thoi_hoc_TBCHT", QC.Thoi_hoc_TBCHT)
                    End If

                    If (TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_toan_khoa And QC.Thoi_hoc_TBCHT_toan_khoa > 0) Then
                        Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_toan_khoa.ToString() + "sau hai năm học"
                    End If

                    ' The semester check has no zero guard; with both QC average thresholds at
                    ' zero and semesters within the limit, a failed promotion falls through to
                    ' status 1.
                    If (So_ky_da_hoc > So_ky_toi_da) Then
                        Ket_qua_thoi_hoc_so_ky_hoc = "Số kỳ đã học " + So_ky_da_hoc.ToString() + " vượt quá thời gian tối đa được phép học tại trường quy định " + So_ky_toi_da.ToString() + " kỳ"
                    End If

                    If (Ket_qua_thoi_hoc_TBCHT_Nam <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_TBCHT_Nam + "; "
                    End If

                    If (Ket_qua_thoi_hoc_TBCHT_Khoa <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_TBCHT_Khoa + "; "
                    End If

                    If (Ket_qua_thoi_hoc_so_ky_hoc <> "") Then
                        Ket_qua += Ket_qua_thoi_hoc_so_ky_hoc + "; "
                    End If

                    If (Ket_qua <> "") Then
                        Ket_qua = Left(Ket_qua, Ket_qua.Length - 2)
                        KQ.Add("Trang_thai", 2)
                        KQ.Add("Noi_dung_xet", Ket_qua)
                        KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))

                    Else
                        KQ.Add("Trang_thai", 1)
                        KQ.Add("Noi_dung_xet", "Không đủ điều kiện để học tiếp")
                        KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
                    End If
                End If


                Return KQ
            Catch ex As Exception
                Throw ex
            End Try

        End Function
        ''' <summary>
        ''' Evaluates dismissal and suspension rules together with no promotion gate: any dismissal
        ''' reason gives status 2, otherwise any suspension reason gives status 1, otherwise status
        ''' 0. Unlike the other two variants it has no Try block and also reports the accumulated
        ''' average TBCHT10_tich_luy.
        ''' </summary>
        Private Function XetLenLopThoiHocNgungHocQC22(ByVal objDiemNamTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal objDiemKhoaTHSV As GarviLin.MarkCore.Entity.DiemTongHopSinhVien,
                                                      ByVal So_ky_toi_da As Integer,
                                                      ByVal So_ky_da_hoc As Integer,
                                                      ByVal Nam_thu As Integer) As IDictionary(Of String, String)


            Dim Du_lieu = New Dictionary(Of String, String)()
            Dim KQ = New Dictionary(Of String, String)()

            Dim Ket_qua_thoi_hoc_TBCHT_Nam = ""
            Dim Ket_qua_thoi_hoc_TBCHT_Khoa = ""
            Dim Ket_qua_thoi_hoc_so_ky_hoc = ""
            Dim Ket_qua = ""

            Dim Ket_qua_ngung_hoc_TBCHT_Nam = ""
            Dim Ket_qua_ngung_hoc_TBCHT_tich_luy = ""
            Dim Ket_qua_ngung_hoc_hoc_trinh_no = ""
            Dim Result = ""


            Dim TBCHT_Nam = objDiemNamTHSV.TBCHT10
            ' Declared as Double; the suspension range check below uses this accumulated average,
            ' not the course-wide TBCHT10.
            Dim TBCHT_tich_luy As Double = objDiemKhoaTHSV.TBCHT10_tich_luy
            Dim TBCHT_toan_khoa = objDiemKhoaTHSV.TBCHT10
            Dim Tong_so_hoc_trinh_no = objDiemKhoaTHSV.Tong_so_hoc_trinh_thi_lai + objDiemKhoaTHSV.Tong_so_hoc_trinh_hoc_lai


            ' Du_lieu here holds only the inputs, never the QC thresholds, and leaves out the
            ' course-wide average that KQ still reports.
            Du_lieu.Add("TBCHT_nam", TBCHT_Nam)
            Du_lieu.Add("TBCHT_tich_luy", TBCHT_tich_luy)
            Du_lieu.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)
            Du_lieu.Add("So_ky_toi_da", So_ky_toi_da)
            Du_lieu.Add("So_ky_da_hoc", So_ky_da_hoc)
            Du_lieu.Add("Nam_thu", Nam_thu)

            KQ.Add("TBCHT_nam", TBCHT_Nam)
            KQ.Add("TBCHT_toan_khoa", TBCHT_toan_khoa)
            KQ.Add("TBCHT_tich_luy", TBCHT_tich_luy)
            KQ.Add("Tong_so_hoc_trinh_no", Tong_so_hoc_trinh_no)

            ' Dismissal checks follow regulation 25 with no zero guards, so a zero threshold is
            ' crossed only by an average below zero.
            If (TBCHT_Nam < QC.Thoi_hoc_TBCHT) Then
                Ket_qua_thoi_hoc_TBCHT_Nam = "Có điểm trung bình chung học tập của năm học là " + TBCHT_Nam.ToString() + " dưới " + QC.Thoi_hoc_TBCHT.ToString()
            End If

            ' As in regulation 25, years below 2 skip the course-wide check entirely.
            Select Case (Nam_thu)
                Case 2
                    If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_2nam_dau Then
                        Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_2nam_dau.ToString() + "sau hai năm học"
                    End If
                Case 3
                    If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_3nam_dau Then
                        Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_3nam_dau.ToString() + "sau ba năm học"
                    End If
                Case Is >= 4
                    If TBCHT_toan_khoa < QC.Thoi_hoc_TBCHT_4nam_dau Then
                        Ket_qua_thoi_hoc_TBCHT_Khoa = "Có điểm trung bình chung tất cả các học phần tính từ đầu khoá " + TBCHT_toan_khoa.ToString() + " dưới " + QC.Thoi_hoc_TBCHT_4nam_dau.ToString() + " từ 4 năm học trở lên"
                    End If
            End Select

            If (So_ky_da_hoc > So_ky_toi_da) Then
                Ket_qua_thoi_hoc_so_ky_hoc = "Số kỳ đã học " + So_ky_da_hoc.ToString() + " vượt quá thời gian tối đa được phép học tại trường quy định " + So_ky_toi_da.ToString() + " kỳ"
            End If

            ' Suspension ranges include the lower bound and exclude the upper, and apply only when
            ' both bounds are positive; with hypothetical bounds 4.0 and 5.0, an average of 4.0
            ' matches while 5.0 does not.
            If (TBCHT_Nam >= QC.Ngung_hoc_TBCHT_Nam_Tu And TBCHT_Nam < QC.Ngung_hoc_TBCHT_Nam_Den And (QC.Ngung_hoc_TBCHT_Nam_Tu > 0 And QC.Ngung_hoc_TBCHT_Nam_Den > 0)) Then
                Ket_qua_ngung_hoc_TBCHT_Nam = "Có điểm trung bình chung năm học " + TBCHT_Nam.ToString() + " trong quy chế ngừng học từ " + QC.Ngung_hoc_TBCHT_Nam_Tu.ToString() + " đến dưới " + QC.Ngung_hoc_TBCHT_Nam_Den.ToString() + " điểm"
            End If

            If (TBCHT_tich_luy >= QC.Ngung_hoc_TBCHT_Tich_luy_Tu And TBCHT_tich_luy < QC.Ngung_hoc_TBCHT_Tich_luy_Den And (QC.Ngung_hoc_TBCHT_Tich_luy_Tu > 0 And QC.Ngung_hoc_TBCHT_Tich_luy_Den > 0)) Then
                Ket_qua_ngung_hoc_TBCHT_tich_luy = "Có điểm trung bình chung tích lũy " + TBCHT_tich_luy.ToString() + " trong quy chế ngừng học từ " + QC.Ngung_hoc_TBCHT_Tich_luy_Tu.ToString() + " đến dưới " + QC.Ngung_hoc_TBCHT_Tich_luy_Den.ToString() + " điểm"
            End If

            ' Owed units must strictly exceed the limit: with a limit of 10, 10 owed units pass
            ' and 11 trigger suspension; a limit of zero disables the rule.
            If (Tong_so_hoc_trinh_no > QC.Ngung_hoc_hoc_phan_no And QC.Ngung_hoc_hoc_phan_no > 0) Then
                Ket_qua_ngung_hoc_hoc_trinh_no = "Có số học trình nợ là " + Tong_so_hoc_trinh_no.ToString() + " vượt quá tối đa được phép học tại trường quy định " + QC.Ngung_hoc_hoc_phan_no.ToString() + " học trình"
            End If

            ' Suspension reasons build up in Result and dismissal reasons in Ket_qua, so the
            ' status decision below can rank the two lists.
            If (Ket_qua_ngung_hoc_TBCHT_Nam <> "") Then
                Result += Ket_qua_ngung_hoc_TBCHT_Nam + "; "
            End If

            If (Ket_qua_ngung_hoc_TBCHT_tich_luy <> "") Then
                Result += Ket_qua_ngung_hoc_TBCHT_tich_luy + "; "
            End If

            If (Ket_qua_ngung_hoc_hoc_trinh_no <> "") Then
                Result += Ket_qua_ngung_hoc_hoc_trinh_no + "; "
            End If

            If (Ket_qua_thoi_hoc_TBCHT_Nam <> "") Then
                Ket_qua += Ket_qua_thoi_hoc_TBCHT_Nam + "; "
            End If

            If (Ket_qua_thoi_hoc_TBCHT_Khoa <> "") Then
                Ket_qua += Ket_qua_thoi_hoc_TBCHT_Khoa + "; "
            End If

            If (Ket_qua_thoi_hoc_so_ky_hoc <> "") Then
                Ket_qua += Ket_qua_thoi_hoc_so_ky_hoc + "; "
            End If

            ' Dismissal outranks suspension: when both lists are non-empty only the dismissal text
            ' is reported and the suspension reasons are dropped.
            If (Ket_qua <> "") Then
                Ket_qua = Left(Ket_qua, Ket_qua.Length - 2)
                KQ.Add("Trang_thai", 2)
                KQ.Add("Noi_dung_xet", Ket_qua)
                KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))

            ElseIf (Result <> "") Then
                ' Result ends with "; " from its last reason, and cutting two characters removes
                ' exactly that separator, as for Ket_qua.
                Result = Left(Result, Result.Length - 2)
                KQ.Add("Trang_thai", 1)
                KQ.Add("Noi_dung_xet", Result)
                KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
            Else
                ' Status 0 here carries an empty Noi_dung_xet, whereas the other two variants
                ' write a promotion text for status 0.
                KQ.Add("Trang_thai", 0)
                KQ.Add("Noi_dung_xet", "")
                KQ.Add("Du_lieu_xet", ConvertDulieu(Du_lieu))
            End If

            Return KQ
        End Function 'XetLenLopThoiHocNgungHocQC22
#End Region

    End Class 'DiemHocVu
End Namespace
