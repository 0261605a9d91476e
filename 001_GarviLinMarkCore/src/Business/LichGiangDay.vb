' Builds a lecturer's calendar events for a date range from schedule tables fetched through
' LichGiangDayDAL and returns them in a ResponseTeachSchedule. TeachingScheduleList tries
' credit-class sessions first and falls back to fixed-class sessions, and both loaders fill one
' shared event list and set the response status themselves. Each data row becomes an Entity.Event
' through NoiDungSuKien, which builds the text and colour and gets the TeachSchedule copy from
' ConvertLichGiang. Credit-class sessions are expanded day by day, marked as leave from a filtered
' leave view, rebuilt for a date that has a room change, and followed by makeup sessions.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager

Namespace Business
    Public Class LichGiangDay
        ''' <summary>
        ''' A failure inside either loader comes back through Status and Message rather than as an
        ''' exception, and Events is set to the shared list even when it is empty.
        ''' </summary>
        Public Function TeachingScheduleList(ByVal Ma_cb As String, ByVal Tu_ngay As DateTime, ByVal Den_ngay As DateTime) As ResponseTeachSchedule
            Dim resp As New ResponseTeachSchedule()
            Dim lstEvent As New List(Of Entity.Event)

            Try
                Load_LichHoc_Tuan_LopTinChi(resp, lstEvent, Ma_cb, Tu_ngay, Den_ngay)
                ' The credit-class loader catches its own errors and reports them in resp, so
                ' fixed-class sessions are loaded only when it succeeded with an empty list.
                If lstEvent.Count = 0 AndAlso resp.Status = ResponseBase.StatusID.Success Then Load_LichHoc_Tuan_LopNienChe(resp, lstEvent, Ma_cb, Tu_ngay, Den_ngay)
                ' The success message replaces the loaders' message only when neither reported an error.
                If resp.Status = ResponseBase.StatusID.Success Then resp.Message = "Truy vấn lịch giảng viên thành công !"
                resp.Events = lstEvent
            Catch ex As Exception
                resp.Status = ResponseBase.StatusID.InternalServer : resp.Message = "Có lỗi truy vấn lịch giảng viên như sau: " + ex.Message
            End Try

            Return resp
        End Function

        ''' <summary>
        ''' Fills lstEvent with credit-class sessions: regular weekly sessions first, each expanded
        ''' to every matching weekday in its own date span, then makeup sessions. On any exception
        ''' the status becomes InternalServer, and events added before the failure stay in the list.
        ''' </summary>
        Private Sub Load_LichHoc_Tuan_LopTinChi(ByRef res As ResponseTeachSchedule, ByRef lstEvent As List(Of Entity.Event), ByVal Ma_cb As String, ByVal Tu_ngay As DateTime, ByVal Den_ngay As DateTime)
            Try
                Dim dalLichGiang As New LichGiangDayDAL()
                'Lấy lịch dạy của giảng viên, trừ giờ nghỉ
                Dim dvLichDayGiangVien As DataView = dalLichGiang.Load_LichGiangTuan_GiangVien_List(Ma_cb, Tu_ngay, Den_ngay).DefaultView
                ' This leave view is shared by every lookup below, and each lookup overwrites its
                ' RowFilter before Count is read.
                Dim dvLichNghi As DataView = dalLichGiang.Load_SukiensTinChiDoiBuGio_Tuan_List(Ma_cb, Tu_ngay, Den_ngay).DefaultView
                Dim dvLichDayBu As DataView = dalLichGiang.Load_SukiensTinChiDoiBuGio_Tuan_DayBu_List(Ma_cb, Tu_ngay, Den_ngay).DefaultView
                Dim dvLichDayBuDoiPhong As DataView = dalLichGiang.Load_SukiensTinChiDoiBuGio_Tuan_DoiPhong_List(Ma_cb, Tu_ngay, Den_ngay).DefaultView

                Dim i As Integer = 0, Thu As Integer = 0
                'Lịch học giảng viên
                'Thêm 1 buổi học vào lịch cá nhân
                If dvLichDayGiangVien.Count > 0 Then
                    For i = 0 To dvLichDayGiangVien.Count - 1
                        Thu = CType(dvLichDayGiangVien(i)("Thu").ToString(), Integer)
                        ' A room change is matched on class, original room, shift, starting period
                        ' and the date of this weekday in the requested week, which is Tu_ngay
                        ' plus Thu - 2 days: Thu 2 gives Tu_ngay itself and Thu 8 gives six days
                        ' later. That date enters the filter as its DateTime.ToString text.
                        dvLichDayBuDoiPhong.RowFilter = "ID_lop_tc=" + dvLichDayGiangVien(i)("ID_lop_tc").ToString() + " AND ID_phong=" + dvLichDayGiangVien(i)("ID_phong").ToString() + " And Ngay_doi_bu_gio ='" + Tu_ngay.AddDays(Thu - 2).ToString() + "' AND Ca_hoc=" + dvLichDayGiangVien(i)("Ca_hoc").ToString() + " AND Tu_tiet=" + dvLichDayGiangVien(i)("Tu_tiet").ToString()

                        Dim drDoi As DataRow = Nothing
                        Dim Ngay_doi As DateTime = Tu_ngay.AddDays(Thu - 2)
                        If dvLichDayBuDoiPhong.Count > 0 Then
                            ' This changes a copy of the session row, so the changed room and
                            ' study form reach both the event text and the TeachSchedule of the
                            ' affected date only.
                            drDoi = dvLichDayGiangVien(i).Row.Table.NewRow()
                            drDoi.ItemArray = dvLichDayGiangVien(i).Row.ItemArray
                            drDoi("ID_phong") = dvLichDayBuDoiPhong(0)("ID_phong_doi").ToString()
                            drDoi("Ten_phong") = dvLichDayBuDoiPhong(0)("Ten_phong").ToString()

                            drDoi("ID_hinh_thuc_hoc") = dvLichDayBuDoiPhong(0)("ID_hinh_thuc_hoc").ToString()
                            drDoi("Ten_hinh_thuc_hoc") = dvLichDayBuDoiPhong(0)("Ten_hinh_thuc_hoc").ToString()
                        End If

                        ' The list length before the call marks where this session's events begin,
                        ' so only those events are checked against the changed date.
                        Dim So_su_kien As Integer = lstEvent.Count
                        SuKiensLichGiangLopTinChi(lstEvent, dvLichDayGiangVien(i).Row, dvLichNghi)
                        If drDoi IsNot Nothing Then
                            For j As Integer = So_su_kien To lstEvent.Count - 1
                                ' Each event holds exactly one TeachSchedule, and the event's date
                                ' is read from it.
                                Dim Ngay_su_kien As DateTime = lstEvent(j).dtSchedule(0).Ngay_giang_day
                                If Ngay_su_kien.Date = Ngay_doi.Date Then
                                    ' The leave filter is rebuilt from the copied row, so the
                                    ' replacement event still shows leave for that date.
                                    dvLichNghi.RowFilter = "ID_lop_tc=" + drDoi("ID_lop_tc").ToString() + " AND Ngay_doi_bu_gio='" + Ngay_su_kien.ToString() + "' AND Ca_hoc=" + drDoi("Ca_hoc").ToString() + " AND Tu_tiet=" + drDoi("Tu_tiet").ToString()
                                    lstEvent(j) = NoiDungSuKien(drDoi, dvLichNghi, Ngay_su_kien)
                                End If
                            Next
                        End If
                    Next
                End If

                'Lịch học bù nếu có
                If dvLichDayBu.Count > 0 Then
                    For i = 0 To dvLichDayBu.Count - 1
                        ' Makeup rows get no leave view and Hoc_bu True, so they always appear as
                        ' makeup sessions in yellow and never as leave.
                        SuKiensLichGiangLopTinChi(lstEvent, dvLichDayBu(i).Row, Nothing, True)
                    Next
                End If

                res.Status = ResponseBase.StatusID.Success : res.Message = "Truy vấn lịch giảng viên thành công !"
                res.Events = lstEvent
            Catch ex As Exception
                res.Status = ResponseBase.StatusID.InternalServer : res.Message = "Có lỗi truy vấn lịch giảng viên như sau: " + ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' Each fixed-class row yields exactly one event, with no leave view or room-change
        ''' handling, so all of these events are shown as regular sessions.
        ''' </summary>
        Private Sub Load_LichHoc_Tuan_LopNienChe(ByRef res As ResponseTeachSchedule, ByRef lstEvent As List(Of Entity.Event), ByVal Ma_cb As String, ByVal Tu_ngay As DateTime, ByVal Den_ngay As DateTime)
            Try
                Dim dalLichGiang As New LichGiangDayDAL()
                Dim dvLichDayGiangVien As DataView = dalLichGiang.Load_LichGiangTuan_NienChe_GiangVien_List(Ma_cb, Tu_ngay, Den_ngay).DefaultView
                Dim Ngay_giang_day As DateTime, Thu As Integer = 0

                If dvLichDayGiangVien.Count > 0 Then
                    For i As Integer = 0 To dvLichDayGiangVien.Count - 1
                        Dim ev As New Entity.Event()
                        ' Example: a Monday Tu_ngay_sk with Thu 5 gives an offset of 3, so the
                        ' session falls on Thursday. The start date is turned into text and parsed
                        ' back with CType under the current culture.
                        Thu = CType(dvLichDayGiangVien(i)("Thu").ToString(), Integer) - 2
                        Ngay_giang_day = CType(dvLichDayGiangVien(i)("Tu_ngay_sk").ToString(), DateTime).AddDays(Thu)
                        ev = NoiDungSuKien(dvLichDayGiangVien(i).Row, Nothing, Ngay_giang_day)
                        lstEvent.Add(ev)
                    Next
                End If

                res.Status = ResponseBase.StatusID.Success : res.Message = "Truy vấn lịch giảng viên thành công !"
                res.Events = lstEvent
            Catch ex As Exception
                res.Status = ResponseBase.StatusID.InternalServer : res.Message = "Có lỗi truy vấn lịch giảng viên như sau: " + ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' Walks each day from Tu_ngay_sk up to, but not including, Den_ngay_sk and adds an event
        ''' for every day whose weekday matches Thu. The list reference is shared with the caller,
        ''' so added events reach it even though the parameter is ByVal.
        ''' </summary>
        Private Sub SuKiensLichGiangLopTinChi(ByVal lstEvent As List(Of Entity.Event), ByVal dr As DataRow, ByVal dvLichNghi As DataView, Optional ByVal Hoc_bu As Boolean = False)
            Dim Tu_ngay As DateTime = dr("Tu_ngay_sk")
            Dim Den_ngay As DateTime = dr("Den_ngay_sk")
            Dim Thu As Integer = dr("Thu")
            Dim Ngay_giang_day As DateTime = Tu_ngay

            While Ngay_giang_day < Den_ngay
                ' Maps DayOfWeek to the Thu numbering: Monday 1 becomes 2, Saturday 6 becomes 7,
                ' and Sunday 0 becomes 7 and then 8.
                Dim Step_Thu As Integer = Ngay_giang_day.DayOfWeek
                If Step_Thu = 0 Then Step_Thu = 7
                Step_Thu += 1

                If Thu = Step_Thu Then
                    Dim ev As New Entity.Event()
                    ' The filter narrows leave records to this class, date, shift and starting
                    ' period, so a non-empty view in NoiDungSuKien means this date's session is
                    ' cancelled.
                    If dvLichNghi IsNot Nothing Then dvLichNghi.RowFilter = "ID_lop_tc=" + dr("ID_lop_tc").ToString() + " AND Ngay_doi_bu_gio='" + Ngay_giang_day.ToString() + "' AND Ca_hoc=" + dr("Ca_hoc").ToString() + " AND Tu_tiet=" + dr("Tu_tiet").ToString()
                    ev = NoiDungSuKien(dr, dvLichNghi, Ngay_giang_day, Hoc_bu)
                    lstEvent.Add(ev)
                End If

                Ngay_giang_day = Ngay_giang_day.AddDays(1)
            End While
        End Sub

        ''' <summary>
        ''' Builds one event for a row on a given date. Its text lists the subject, the periods or a
        ''' leave note, the class code, the room and an optional study form; its colour shows the
        ''' state, and dtSchedule holds a single TeachSchedule.
        ''' </summary>
        Private Function NoiDungSuKien(ByVal dr As DataRow, ByVal dvLichNghi As DataView, ByVal Ngay_giang_day As DateTime, Optional ByVal Hoc_bu As Boolean = False) As Entity.Event
            Dim dtSchedule As New List(Of TeachSchedule)()
            Dim tchsd As New TeachSchedule()
            Dim ev As New Entity.Event()
            Dim noi_dung As String = ""
            Dim Nghi_hoc As Boolean = False

            noi_dung = dr("Ten_mon").ToString()

            ' Hoc_bu takes priority over leave, so a makeup session is never marked as leave even
            ' when the view has rows.
            If Not dvLichNghi Is Nothing AndAlso dvLichNghi.Count > 0 AndAlso Not Hoc_bu Then
                noi_dung += vbCrLf + "Tiết học: Nghỉ học"
                Nghi_hoc = True
            Else
                If Hoc_bu Then
                    noi_dung += vbCrLf + "Tiết học bù: " + dr("Ten_ca").ToString() + "(" + dr("Tu_tiet").ToString() + "-" + dr("Den_tiet").ToString() + ")"
                Else
                    noi_dung += vbCrLf + "Tiết học: " + dr("Ten_ca").ToString() + "(" + dr("Tu_tiet").ToString() + "-" + dr("Den_tiet").ToString() + ")"
                End If
            End If

            noi_dung += vbCrLf + "Mã lớp: " + dr("Ten_lop_tc").ToString()
            noi_dung += vbCrLf + "Phòng: " + dr("Ten_phong").ToString()

            ' An empty form ID or a value of 1 or less adds no study-form line, and a non-numeric
            ' value makes CType throw.
            If dr("ID_hinh_thuc_hoc").ToString() <> "" AndAlso CType(dr("ID_hinh_thuc_hoc").ToString(), Integer) > 1 Then
                noi_dung += vbCrLf + "Hình thức học: " + dr("Ten_hinh_thuc_hoc").ToString()
            End If

            If Hoc_bu Then
                ev.backgroundColor = "#ffcc33" 'Vàng
            Else
                If Nghi_hoc Then
                    ev.backgroundColor = "#cc3333" 'Đỏ
                Else
                    ev.backgroundColor = "#66cc00" 'Xanh
                End If
            End If

            tchsd = ConvertLichGiang(dr, Ngay_giang_day, Nghi_hoc, Hoc_bu)

            dtSchedule.Add(tchsd)

            ev.allDay = False
            ev.borderColor = ev.backgroundColor
            ev.foreColor = "#FFFFFF"

            ' Start and end are both midnight of the session date; the session hours are kept only
            ' in the TeachSchedule's Tu_gio and Den_gio.
            ev.start = New DateTime(Ngay_giang_day.Year, Ngay_giang_day.Month, Ngay_giang_day.Day).ToString("yyyy-MM-dd HH:mm:ss")
            ev.end = New DateTime(Ngay_giang_day.Year, Ngay_giang_day.Month, Ngay_giang_day.Day).ToString("yyyy-MM-dd HH:mm:ss")
            ev.title = noi_dung
            ev.description = noi_dung

            ev.dtSchedule = dtSchedule

            Return ev
        End Function

        ''' <summary>
        ''' Copies the row's columns into a TeachSchedule. The row must contain every column read
        ''' here, including ID_lop_tc, Ten_lop_tc and Ho_ten, for both credit-class and fixed-class
        ''' data, or the column lookup throws. Values assigned without ToString, such as Thu, Hoc_ky
        ''' and the IDs, rely on implicit conversion, so a DBNull in them throws.
        ''' </summary>
        Private Function ConvertLichGiang(ByVal dr As DataRow, ByVal Ngay_giang_day As DateTime, ByVal Nghi_hoc As Boolean, ByVal Hoc_bu As Boolean) As TeachSchedule
            Dim tchsd As New TeachSchedule()

            tchsd.Ky_hieu = dr("Ky_hieu").ToString()
            tchsd.Ten_mon = dr("Ten_mon").ToString()
            tchsd.Ten_lop = dr("Ten_lop_tc").ToString()
            tchsd.Thu = dr("Thu")
            tchsd.Ca_hoc = dr("Ca_hoc").ToString()
            tchsd.Tu_tiet = dr("Tu_tiet")
            tchsd.Tu_tiet = dr("Tu_tiet")
            tchsd.Den_tiet = dr("Den_tiet")
            tchsd.Giao_vien = dr("Ho_ten").ToString()
            tchsd.Phong_hoc = dr("Ten_phong").ToString()
            tchsd.Tu_ngay = dr("Tu_ngay_sk")
            tchsd.Den_ngay = dr("Den_ngay_sk")
            tchsd.Hoc_ky = dr("Hoc_ky")
            tchsd.Nam_hoc = dr("Nam_hoc").ToString()
            tchsd.Tu_gio = dr("Tu_gio").ToString()
            tchsd.Den_gio = dr("Den_gio").ToString()

            tchsd.ID_lop = dr("ID_lop_tc")
            tchsd.ID_mon = dr("ID_mon")
            tchsd.ID_phong = dr("ID_phong")
            tchsd.ID_cb = dr("ID_cb")

            ' These flags and the date come from the caller rather than the row, so one row yields
            ' a different schedule for each date.
            tchsd.Nghi_hoc = Nghi_hoc
            tchsd.Hoc_bu = Hoc_bu
            tchsd.Ngay_giang_day = Ngay_giang_day

            Return tchsd
        End Function
    End Class
End Namespace
