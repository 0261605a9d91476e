' Builds a per-group table of how many students fall into each classification band, with counts
' and percentages, for a chosen period and grading scale. The constructor loads the band lists
' once: graduation ranks or academic bands, on both the 4-point and the 10-point scale.
' ThongKeXepLoaiHocTap then loads the group rows and a pre-aggregated score table, adds one count
' column and one percentage column per band, and fills them by filtering the score table through a
' DataView for each group and band. The Friend overload does the per-band summing, while
' Convert_Lop and Add_Fillter turn a group row into filter keys. Load timings and chart labels
' stay in fields that the properties expose after a call.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.MarkCore.DBManager
Imports System.Data

Namespace Business

    Public Class DiemThongke
        Inherits SinhVienThongKe
        ''' <summary>
        ''' Read from the training-rules parameter "Don_vi_su_dung" in the parameterized
        ''' constructor; it stays empty with the parameterless one.
        ''' </summary>
        Private mDon_vi_su_dung As String = ""
        Private mUserName As String = ""
        ''' <summary>
        ''' Field-initialized instance, used once by the constructor to read the parameter, then
        ''' replaced by one built for the chosen ID_he.
        ''' </summary>
        Private QC As New QuyCheDaoTaoCore
        Private ID_dv As String = "P1"
        Private mID_he As Integer = 0
        ''' <summary>
        ''' Holds either academic bands or graduation ranks, depending on the ky given to the
        ''' constructor; its order decides which band becomes column XL1, XL2 and so on.
        ''' </summary>
        Private dsXepLoaiHocTap As New XepLoaiHocTap
        Private dsXepLoaiHocTap10 As New Xeploaihoctap_thangdiem10
        ''' <summary>
        ''' Both timers accumulate across calls and are zeroed only in the parameterized
        ''' constructor, so they report the total over every call on this instance.
        ''' </summary>
        Private mTotalSeconds_Database As Double
        Private mTotalSeconds_Process As Double
        Private mxNameChart As New List(Of String)

        ''' <summary>
        ''' Matched by numeric value in the Select Case blocks, so changing a value changes which
        ''' loader and which filter keys are used.
        ''' </summary>
        Public Enum NhomThongke
            Lop = 0
            KhoaKhoaHocNganh = 1
            KhoaKhoaHoc = 2
            Khoa = 3
            KhoaHoc = 4
            Nganh = 5
        End Enum
        ''' <summary>
        ''' Also matched by numeric value; it picks the data-access query that supplies the
        ''' pre-aggregated counts.
        ''' </summary>
        Public Enum KyThongke
            HocKyLan1 = 0
            HocKy = 1
            NamHocLan1 = 2
            NamHoc = 3
            ToanKhoa = 4
            TichLuy = 5
            TotNghiep = 6
        End Enum
        ''' <summary>
        ''' Thang4 uses the 4-point band list and the ID_xep_loai4 column; any other value uses the
        ''' 10-point list and ID_xep_loai10.
        ''' </summary>
        Public Enum ThangDiem
            Thang10 = 0
            Thang4 = 1
        End Enum

        Public Sub New()

        End Sub
        ''' <summary>
        ''' The band lists are fixed here, so this ky decides whether the IDs later put into filters
        ''' are graduation-rank IDs or academic-band IDs; later calls should pass a matching ky.
        ''' </summary>
        Public Sub New(ByVal ID_he As Integer, ByVal ky As KyThongke)
            ' Runs before QC is replaced, so the parameter is read through the field-initialized
            ' instance, not the one built for ID_he.
            mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
            mID_he = ID_he
            QC = New QuyCheDaoTaoCore(mID_he)
            If ky = KyThongke.TotNghiep Then
                Load_XepLoaiTotNghiep()
                Load_XepLoaiTotNghiep10()
            Else
                Load_XepLoaiHocTap(ID_he)
                Load_XepLoaiHocTap10(ID_he)
            End If
            mTotalSeconds_Database = 0.0
            mTotalSeconds_Process = 0.0
        End Sub

        ''' <summary>
        ''' Returns the group rows with per-band counts and percentages added; xNameChart and the
        ''' timing totals are updated as side effects.
        ''' </summary>
        Public Function ThongKeXepLoaiHocTap(ByVal ky As KyThongke, _
                                              ByVal Hoc_ky As Integer, _
                                              ByVal Nam_hoc As String, _
                                              ByVal objLop As Lop, _
                                              ByVal nhomtheo As NhomThongke, _
                                              ByVal thangdiem As ThangDiem) As DataView

            Dim dtSV As DataTable = New DataTable
            Dim dtsvPivot As DataView = New DataView
            Dim ID_xep_loai As Integer = 0
            Dim Tong_so_sv As Integer = 0

            Dim tsStart As TimeSpan
            Dim tsProcess As TimeSpan
            Dim StartTime As Date = Date.Now
            Dim i As Integer
            Dim k As Integer = 1
            Dim Pt_sv As Double

            ' The grouping decides both which rows come back (one per class, faculty, cohort,
            ' major or a combination) and, later, which keys Add_Fillter matches on.
            Select Case nhomtheo
                Case 0  '0.Lop
                    dtSV = Load_DanhSachThongKeSinhVienTheoLop(objLop)
                Case 1  '1.KhoaKhoaHocNganh
                    dtSV = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
                Case 2  '2.KhoaKhoaHoc
                    dtSV = Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
                Case 3   '3.Khoa
                    dtSV = Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
                Case 4  '4.KhoaHoc
                    dtSV = Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
                Case 5  '5.Nganh
                    dtSV = Load_DanhSachThongKeSinhVienTheoNganh(objLop)
            End Select

            ' The pivot table is loaded once with the caller's objLop and then filtered in memory
            ' for every group and band, rather than queried again.
            Select Case ky
                Case 0 '0.HocKyLan1
                    dtsvPivot = Load_DiemHocKyLan1ThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView
                Case 1 '1.HocKy
                    dtsvPivot = Load_DiemHocKyThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView
                Case 2 '2.NamHocLan1
                    dtsvPivot = Load_DiemNamHocLan1ThongKeXepLoaiLop(Nam_hoc, objLop).DefaultView
                Case 3  '3.NamHoc
                    dtsvPivot = Load_DiemNamHocThongKeXepLoaiLop(Nam_hoc, objLop).DefaultView
                Case 4  '4.ToanKhoa
                    dtsvPivot = Load_DiemToanKhoaThongKeXepLoaiLop(objLop).DefaultView
                Case 5  '5.TichLuy
                    dtsvPivot = Load_DiemToanKhoaTichLuyThongKeXepLoaiLop(objLop).DefaultView
                Case 6  '6.TotNghiep
                    dtsvPivot = Load_DanhSachTotNghiepThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop).DefaultView
            End Select
            ' tsStart covers both loads above and is added to the database time; the clock then
            ' restarts to time the in-memory processing.
            tsStart = Date.Now() - StartTime '//tính thoi gian thực hiện
            StartTime = Date.Now
            Add_Columns(dtSV, thangdiem)
            mxNameChart.Clear()
            For Each dr As DataRow In dtSV.Rows
                Tong_so_sv = 0
                ' objLop is reused as the per-row filter key, so the caller's object only shapes
                ' the two loads above.
                objLop = Convert_Lop(dr)
                ' One label per group row, in row order; the list is cleared before the loop.
                mxNameChart.Add(dr.Item("Ten_lop"))
                If thangdiem = ThangDiem.Thang4 Then
                    For i = 0 To XepLoaiHocTap.Count - 1
                        ID_xep_loai = XepLoaiHocTap(i).ID_xep_loai
                        dtsvPivot.RowFilter = Add_Fillter(objLop, nhomtheo, thangdiem, ID_xep_loai)
                        ' Tong_so_sv here holds only the sum of earlier bands, so the percentage
                        ' the helper writes is provisional and is overwritten by the second loop,
                        ' which uses the final total.
                        Call ThongKeXepLoaiHocTap(dr, dtsvPivot, Tong_so_sv, thangdiem, i)
                        ' Reads back the count the helper just wrote; for example, bands counting
                        ' 3, 5 and 2 give a row total of 10.
                        Tong_so_sv += CInt(dr.Item("Tong_so_sv_XL" & (i + 1).ToString()).ToString())
                    Next
                    ' k counts rows from 1, and a nonzero Mod result converts to True, so rows 1,
                    ' 3, 5 and so on get the total as text with a trailing space and even rows get
                    ' it as an integer.
                    If k Mod 2 Then
                        dr.Item("Tong_so_sv") = Tong_so_sv.ToString() & " "
                    Else
                        dr.Item("Tong_so_sv") = Tong_so_sv
                    End If
                    For i = 0 To XepLoaiHocTap.Count - 1
                        ' A group with no students gets 0% instead of a division by zero;
                        ' otherwise 5 of 10 gives 50, and 1 of 3 gives RoundUp(33.333..., 2) =
                        ' 33.33.
                        If Tong_so_sv > 0 Then
                            Pt_sv = RoundUp(CInt(dr.Item("Tong_so_sv_XL" & (i + 1).ToString()).ToString()) / Tong_so_sv * 100, 2)
                        Else
                            Pt_sv = 0
                        End If
                        dr.Item("Tong_pt_sv_XL" & (i + 1).ToString()) = Pt_sv
                    Next
                Else
                    ' Same steps as the 4-point branch, driven by the 10-point band list so the XL
                    ' column numbering follows that list.
                    For i = 0 To Xeploaihoctap_thangdiem10.Count - 1
                        ID_xep_loai = Xeploaihoctap_thangdiem10(i).ID_xep_loai
                        dtsvPivot.RowFilter = Add_Fillter(objLop, nhomtheo, thangdiem, ID_xep_loai)
                        Call ThongKeXepLoaiHocTap(dr, dtsvPivot, Tong_so_sv, thangdiem, i)
                        Tong_so_sv += CInt(dr.Item("Tong_so_sv_XL" & (i + 1).ToString()).ToString())
                    Next
                    If k Mod 2 Then
                        dr.Item("Tong_so_sv") = Tong_so_sv.ToString() & " "
                    Else
                        dr.Item("Tong_so_sv") = Tong_so_sv
                    End If
                    For i = 0 To Xeploaihoctap_thangdiem10.Count - 1
                        If Tong_so_sv > 0 Then
                            Pt_sv = RoundUp(CInt(dr.Item("Tong_so_sv_XL" & (i + 1).ToString()).ToString()) / Tong_so_sv * 100, 2)
                        Else
                            Pt_sv = 0
                        End If
                        dr.Item("Tong_pt_sv_XL" & (i + 1).ToString()) = Pt_sv
                    Next
                End If
                dr.Item("Hoc_ky") = Hoc_ky
                dr.Item("Nam_hoc") = Nam_hoc
                k += 1
            Next
            tsProcess = Date.Now - StartTime
            mTotalSeconds_Database += tsStart.TotalSeconds
            mTotalSeconds_Process += tsProcess.TotalSeconds
            Return dtSV.DefaultView
        End Function

        ''' <summary>
        ''' Sums Tong_so_sv over the pivot rows left visible by the current RowFilter and writes the
        ''' sum into the XL column for band idx_xep_loai + 1, so the index must match the one
        ''' Add_Columns used.
        ''' </summary>
        Friend Sub ThongKeXepLoaiHocTap(ByVal dr As DataRow, _
                                        ByVal dvDuieuthongke As DataView, _
                                        ByVal Tong_so_sv As Integer, _
                                        ByVal thangdiem As ThangDiem, _
                                        ByVal idx_xep_loai As Integer)

            Dim Ngay_tong_hop As Date
            Dim Pt_sv As Double
            Dim tong_so_sv_loc As Double = 0

            ' When several pivot rows match, their counts are added and the last row's
            ' Ngay_tong_hop wins.
            For i = 0 To dvDuieuthongke.Count - 1
                tong_so_sv_loc += CInt(dvDuieuthongke(i).Item("Tong_so_sv"))
                Ngay_tong_hop = CDate(dvDuieuthongke(i).Item("Ngay_tong_hop"))
            Next

            If Tong_so_sv > 0 Then
                Pt_sv = RoundUp(tong_so_sv_loc / Tong_so_sv * 100, 2)
            Else
                Pt_sv = 0
            End If

            If dr.Table.Columns.Contains("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString()) Then
                dr.Item("Tong_so_sv_XL" & (idx_xep_loai + 1).ToString()) = tong_so_sv_loc
            End If
            If dr.Table.Columns.Contains("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString()) Then
                dr.Item("Tong_pt_sv_XL" & (idx_xep_loai + 1).ToString()) = Pt_sv
            End If
            ' With no matching rows the date keeps its default year-1 value, so the year check
            ' leaves the row's existing Ngay_tong_hop untouched.
            If Ngay_tong_hop.Year > 1900 Then
                dr.Item("Ngay_tong_hop") = Ngay_tong_hop
            End If
        End Sub

        ''' <summary>
        ''' ID_he must exist in the row; the other keys are copied only when the grouping's query
        ''' returned them, and the rest keep the Lop defaults.
        ''' </summary>
        Private Function Convert_Lop(ByVal dr As DataRow) As Lop
            Dim objLop As New Lop
            objLop.ID_he = dr.Item("ID_he")
            If dr.Table.Columns.Contains("ID_khoa") Then objLop.ID_khoa = dr.Item("ID_khoa")
            If dr.Table.Columns.Contains("Khoa_hoc") Then objLop.Khoa_hoc = dr.Item("Khoa_hoc")
            If dr.Table.Columns.Contains("ID_nganh") Then objLop.ID_nganh = dr.Item("ID_nganh")
            If dr.Table.Columns.Contains("ID_chuyen_nganh") Then objLop.ID_chuyen_nganh = dr.Item("ID_chuyen_nganh")
            If dr.Table.Columns.Contains("ID_lop") Then objLop.ID_lop = dr.Item("ID_lop")
            Return objLop
        End Function
        ''' <summary>
        ''' Builds a DataView RowFilter expression from the band ID and only the keys the grouping
        ''' needs; for example, grouping by class on the 4-point scale with band 3 and class 57
        ''' gives "ID_xep_loai4=3 AND ID_lop=57".
        ''' </summary>
        Private Function Add_Fillter(ByVal objlop As Lop, _
                                     ByVal nhomtheo As NhomThongke, _
                                     ByVal thangdiem As ThangDiem, _
                                     ByVal ID_xep_loai As Integer) As String
            ' Stays "1=1" (every row matches) only when nhomtheo is outside 0 to 5.
            Dim Fillter As String = "1=1"
            Select Case nhomtheo
                Case 0 '0.Lop
                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND ID_lop=" & objlop.ID_lop.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND ID_lop=" & objlop.ID_lop.ToString()
                    End If
                Case 1  '1.KhoaKhoaHocNganh

                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString() & " AND ID_nganh=" & objlop.ID_nganh.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString() & " AND ID_nganh=" & objlop.ID_nganh.ToString()
                    End If
                Case 2 '2.KhoaKhoaHoc
                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString()
                    End If
                Case 3 '3.Khoa
                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND ID_khoa=" & objlop.ID_khoa.ToString()
                    End If
                Case 4 '4.KhoaHoc
                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND Khoa_hoc=" & objlop.Khoa_hoc.ToString()
                    End If
                Case 5 '5.Nganh
                    If thangdiem = ThangDiem.Thang4 Then
                        Fillter = "ID_xep_loai4=" & ID_xep_loai.ToString() & " AND ID_nganh=" & objlop.ID_nganh.ToString()
                    Else
                        Fillter = "ID_xep_loai10=" & ID_xep_loai.ToString() & " AND ID_nganh=" & objlop.ID_nganh.ToString()
                    End If
            End Select
            Return Fillter
        End Function
        ''' <summary>
        ''' The shared columns are added only if missing, but the per-band XL columns are added
        ''' without a check, numbered from 1 to match idx_xep_loai + 1 in the helper.
        ''' </summary>
        Private Sub Add_Columns(ByVal dtThongke As DataTable, ByVal thangdiem As ThangDiem)
            Dim i As Integer
            If Not dtThongke.Columns.Contains("Tong_so_sv") Then dtThongke.Columns.Add("Tong_so_sv", GetType(System.Int32))
            If Not dtThongke.Columns.Contains("Hoc_ky") Then dtThongke.Columns.Add("Hoc_ky", GetType(System.Int32))
            If Not dtThongke.Columns.Contains("Nam_hoc") Then dtThongke.Columns.Add("Nam_hoc")
            If thangdiem = ThangDiem.Thang4 Then
                For i = 0 To XepLoaiHocTap.Count - 1
                    dtThongke.Columns.Add("Tong_so_sv_XL" & (i + 1).ToString(), GetType(System.Int32))
                    dtThongke.Columns.Add("Tong_pt_sv_XL" & (i + 1).ToString(), GetType(System.Double))
                Next
            Else
                For i = 0 To Xeploaihoctap_thangdiem10.Count - 1
                    dtThongke.Columns.Add("Tong_so_sv_XL" & (i + 1).ToString(), GetType(System.Int32))
                    dtThongke.Columns.Add("Tong_pt_sv_XL" & (i + 1).ToString(), GetType(System.Double))
                Next
            End If
            If Not dtThongke.Columns.Contains("Ngay_tong_hop") Then dtThongke.Columns.Add("Ngay_tong_hop", GetType(System.DateTime))
            If Not dtThongke.Columns.Contains("Ghi_chu") Then dtThongke.Columns.Add("Ghi_chu")
        End Sub

        ''' <summary>
        ''' This and the following loaders each create a DiemThongKeDAL and return its table for one
        ''' period type, rethrowing any exception to the caller.
        ''' </summary>
        Private Function Load_DiemHocKyLan1ThongKeXepLoaiLop(ByVal Hoc_ky As Integer, _
                                                            ByVal Nam_hoc As String, _
                                                            ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemHocKyLan1ThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Load_DiemHocKyThongKeXepLoaiLop(ByVal Hoc_ky As Integer, _
                                                            ByVal Nam_hoc As String, _
                                                            ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemHocKyThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Load_DiemNamHocLan1ThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemNamHocLan1ThongKeXepLoaiLop(Nam_hoc, objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Load_DiemNamHocThongKeXepLoaiLop(ByVal Nam_hoc As String, ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemNamHocThongKeXepLoaiLop(Nam_hoc, objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Load_DiemToanKhoaThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemToanKhoaThongKeXepLoaiLop(objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function Load_DiemToanKhoaTichLuyThongKeXepLoaiLop(ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DiemToanKhoaTichLuyThongKeXepLoaiLop(objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Function Load_DanhSachTotNghiepThongKeXepLoaiLop(ByVal Hoc_ky As Integer, _
                                                    ByVal Nam_hoc As String, _
                                                    ByVal objLop As Lop) As DataTable
            Try
                Dim tk As New DiemThongKeDAL
                Dim dtTK As DataTable = tk.Load_DanhSachTotNghiepThongKeXepLoaiLop(Hoc_ky, Nam_hoc, objLop)
                Return dtTK
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Loads every academic band and narrows them to the given ID_he through a RowFilter; the
        ''' list keeps the view's row order.
        ''' </summary>
        Private Sub Load_XepLoaiHocTap(ByVal ID_he As Integer)
            Dim dstdh As New DiemTongHopDAL
            Dim dv As DataView = dstdh.Load_XepLoaiHocTap.DefaultView
            dv.RowFilter = "ID_he=" & ID_he.ToString()

            For i = 0 To dv.Count - 1
                Dim dsitem As New XepLoaiHocTap
                dsitem.ID_xep_loai = dv(i).Item("ID_xep_loai")
                dsitem.Ma_xep_loai = dv(i).Item("Ma_xep_loai").ToString()
                ' Band limits are stored rounded to 2 decimals with the same nudge used for
                ' percentages.
                dsitem.Tu_diem = RoundUp(dv(i).Item("Tu_diem"), 2)
                dsitem.Den_diem = RoundUp(dv(i).Item("Den_diem"), 2)
                dsitem.Xep_loai = dv(i).Item("Xep_loai").ToString()
                dsitem.Xep_loai_en = dv(i).Item("Xep_loai_en").ToString()
                dsXepLoaiHocTap.Add(dsitem)
            Next
        End Sub
        ''' <summary>
        ''' Unlike the 4-point loader, the data-access call filters by ID_he itself.
        ''' </summary>
        Private Sub Load_XepLoaiHocTap10(ByVal ID_he As Integer)
            Dim dstdh As New DiemTongHopDAL
            Dim dt As DataTable = dstdh.Load_XepLoaiHocTap_thangdiem10(ID_he)

            For i = 0 To dt.Rows.Count - 1
                Dim dsitem As New Xeploaihoctap_thangdiem10
                dsitem.ID_xep_loai = dt.Rows(i).Item("ID_xep_loai")
                dsitem.Ma_Xep_loai = dt.Rows(i).Item("Ma_xep_loai").ToString()
                dsitem.Tu_diem = RoundUp(dt.Rows(i).Item("Tu_diem"), 2)
                dsitem.Den_diem = RoundUp(dt.Rows(i).Item("Den_diem"), 2)
                dsitem.Xep_loai = dt.Rows(i).Item("Xep_loai").ToString()
                dsitem.Xep_loai_en = dt.Rows(i).Item("Xep_loai_en").ToString()
                dsXepLoaiHocTap10.Add(dsitem)
            Next
        End Sub
        ''' <summary>
        ''' Maps graduation-rank columns onto the band type, so the main loop treats ranks exactly
        ''' like academic bands; no ID_he filter is applied.
        ''' </summary>
        Private Sub Load_XepLoaiTotNghiep()
            Dim dstdh As New DiemTongHopDAL
            Dim dt As DataTable = dstdh.Load_XepHangTotNghiep()

            For i = 0 To dt.Rows.Count - 1
                Dim dsitem As New XepLoaiHocTap
                dsitem.ID_xep_loai = dt.Rows(i).Item("ID_xep_hang")
                dsitem.Ma_xep_loai = dt.Rows(i).Item("Ma_xep_hang").ToString()
                dsitem.Tu_diem = RoundUp(dt.Rows(i).Item("Tu_diem"), 2)
                dsitem.Den_diem = RoundUp(dt.Rows(i).Item("Den_diem"), 2)
                dsitem.Xep_loai = dt.Rows(i).Item("Xep_hang").ToString()
                dsitem.Xep_loai_en = dt.Rows(i).Item("Xep_hang_en").ToString()
                dsXepLoaiHocTap.Add(dsitem)
            Next
        End Sub
        ''' <summary>
        ''' 10-point counterpart of the graduation-rank loader, filling the 10-point list.
        ''' </summary>
        Private Sub Load_XepLoaiTotNghiep10()
            Dim dstdh As New DiemTongHopDAL
            Dim dt As DataTable = dstdh.Load_XepHangTotNghiepThangDiem10()

            For i = 0 To dt.Rows.Count - 1
                Dim dsitem As New Xeploaihoctap_thangdiem10
                dsitem.ID_xep_loai = dt.Rows(i).Item("ID_Xep_hang")
                dsitem.Ma_Xep_loai = dt.Rows(i).Item("Ma_xep_hang").ToString()
                dsitem.Tu_diem = RoundUp(dt.Rows(i).Item("Tu_diem"), 2)
                dsitem.Den_diem = RoundUp(dt.Rows(i).Item("Den_diem"), 2)
                dsitem.Xep_loai = dt.Rows(i).Item("Xep_hang").ToString()
                dsitem.Xep_loai_en = dt.Rows(i).Item("Xep_hang_en").ToString()
                dsXepLoaiHocTap10.Add(dsitem)
            Next
        End Sub

        ''' <summary>
        ''' The tiny nudge pushes exact midpoints up before Math.Round, which by default rounds
        ''' halves to even: 2.125 gives 2.12 without it and 2.13 with it, while 2.121 still gives
        ''' 2.12.
        ''' </summary>
        Private Overloads Function RoundUp(ByVal val As Double, ByVal digits As Integer) As Double
            Return Math.Round(val + 0.0000001, digits)
        End Function

#Region "Property"
        ''' <summary>
        ''' The main loop reads this list's Count and order, so it has to be filled before any call.
        ''' </summary>
        Public ReadOnly Property XepLoaiHocTap() As XepLoaiHocTap
            Get
                Return dsXepLoaiHocTap
            End Get
        End Property
        Public ReadOnly Property Xeploaihoctap_thangdiem10() As Xeploaihoctap_thangdiem10
            Get
                Return dsXepLoaiHocTap10
            End Get
        End Property

        Public ReadOnly Property QuyChe() As QuyCheDaoTaoCore
            Get
                Return QC
            End Get
        End Property
        Property Don_vi_su_dung() As String
            Get
                Return mDon_vi_su_dung
            End Get
            Set(ByVal Value As String)
                mDon_vi_su_dung = Value
            End Set
        End Property

        ''' <summary>
        ''' Rounded to 1 decimal for display; the raw sum keeps building across calls.
        ''' </summary>
        Public ReadOnly Property TotalSeconds_Database() As Double
            Get
                Return RoundUp(mTotalSeconds_Database, 1)
            End Get
        End Property
        Public ReadOnly Property TotalSeconds_Process() As Double
            Get
                Return RoundUp(mTotalSeconds_Process, 1)
            End Get
        End Property
        ''' <summary>
        ''' Sums the raw totals before rounding, so it can differ from adding the two rounded
        ''' properties: 0.04 and 0.04 each show 0.0, but the total shows 0.1.
        ''' </summary>
        Public ReadOnly Property TotalSeconds() As Double
            Get
                Return RoundUp(mTotalSeconds_Process + mTotalSeconds_Database, 1)
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list rather than a copy; its order follows the rows of the table
        ''' returned by the last call, and the next call replaces its contents.
        ''' </summary>
        Public ReadOnly Property xNameChart() As List(Of String)
            Get
                Return mxNameChart
            End Get
        End Property
#End Region

    End Class


End Namespace
