' Business-layer operations for one student's marks in one subject. Nearly every method creates a
' fresh DBManager.DiemMonHoc_DAL, forwards its arguments to the DAL method of the same name, and
' returns that result unchanged. Any exception goes back to the caller. Records are grouped as the
' mark header, attendance, component marks, exam attempts, practical marks, non-exam marks and
' course results, and most are addressed by ID_diem plus attempt, study round, term and year.
' Duyet_DiemKhongThi and Chuyen_HocKyNamHocDiemThi are the only methods that chain several calls:
' the first builds or removes a derived course result and exam record around writing an approval
' flag, and the second moves an exam attempt to another term only when the target slot is empty.
Imports System.Data.SqlClient
Imports GarviLin.CalcEngine
Imports System.Linq
Namespace Business
Partial Public Class DiemMonHoc
#Region " DiemDanh "
#End Region
#Region " Thanh phan diem "
#End Region
#Region " Diem "

    ''' <summary>
    ''' Creates a mark header from objDiem and returns the DAL's Integer as is; the header's ID_diem
    ''' is the key that every attendance, component, exam, practical, non-exam and course-result
    ''' method below takes.
    ''' </summary>
    Public Function Insert_Diem(ByVal objDiem As Entity.Diem) As Integer
        Try
            ' No DAL instance is kept between calls, so even the consecutive calls inside
            ' Duyet_DiemKhongThi each run through their own DiemMonHoc_DAL object.
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_Diem(objDiem)
        Catch ex As Exception
            ' The caught exception is thrown again, so a failure in the data layer reaches the
            ' caller and nothing is logged or handled here.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the header named by ID_diem with the values in objDiem; the entity is passed first
    ''' and the key second, in the same order as this signature.
    ''' </summary>
    Private Function Update_Diem(ByVal objDiem As Entity.Diem, ByVal ID_diem As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_Diem(objDiem, ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes only ID_diem and one Double, so nothing else about the header has to be supplied to
    ''' change Diem_thuong_mon.
    ''' </summary>
    Private Function Update_Diem_thuong_mon(ByVal ID_diem As Integer, ByVal Diem_thuong_mon As Double) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_Diem_thuong_mon(ID_diem, Diem_thuong_mon)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID_diem alone; other methods here delete child rows by longer keys that include
    ''' this same ID_diem.
    ''' </summary>
    Public Function Delete_Diem(ByVal ID_diem As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_Diem(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Looks a header up by ID_dv (a String), ID_sv, ID_mon and ID_dt rather than by ID_diem, and
    ''' returns the DAL's Integer rather than a Boolean.
    ''' </summary>
    Private Function CheckExist_Diem(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_Diem(ID_dv, ID_sv, ID_mon, ID_dt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sets the lock flag of one header, with Status passed as a Boolean.
    ''' </summary>
    Public Function Locked_Diem(ByVal ID_diem As Integer, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_Diem(ID_diem, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Keyed by ID_sv instead of ID_diem, so the lock status is applied through the DAL at the
    ''' student level rather than to a single header.
    ''' </summary>
    Public Function Locked_Diem_TatCaMon(ByVal ID_sv As Integer, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_Diem_TatCaMon(ID_sv, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Diem danh"

    ''' <summary>
    ''' Attendance rows belong to a header, so ID_diem is passed alongside the attendance entity.
    ''' </summary>
    Private Function Insert_DiemDanh(ByVal ID_diem As Integer, ByVal objDiemDanh As Entity.DiemDanh) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemDanh(ID_diem, objDiemDanh)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Update_DiemDanh(ByVal ID_diem As Integer, ByVal objDiemDanh As Entity.DiemDanh) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            ' This method takes ID_diem first, but the DAL's Update_DiemDanh receives the entity
            ' first and ID_diem second; if either signature changes, this forwarding must be
            ' changed with it.
            Return obj.Update_DiemDanh(objDiemDanh, ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes an attendance row by its composite key of header, study round, term and year;
    ''' Nam_hoc_dd is a String while the other key parts are Integers.
    ''' </summary>
    Public Function Delete_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemDanh(ID_diem, Lan_hoc_dd, Hoc_ky_dd, Nam_hoc_dd)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload deletes by the attendance row's own ID_diem_danh instead of the composite key
    ''' above.
    ''' </summary>
    Public Function Delete_DiemDanh(ByVal ID_diem_danh As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemDanh(ID_diem_danh)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function CheckExist_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemDanh(ID_diem, Lan_hoc_dd, Hoc_ky_dd, Nam_hoc_dd)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other Locked_ methods, which take a Boolean, this one takes the lock status as an
    ''' Integer.
    ''' </summary>
    Private Function Locked_DiemDanh(ByVal ID_diem As Integer, ByVal Lan_hoc_dd As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String, ByVal Status As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_DiemDanh(ID_diem, Lan_hoc_dd, Hoc_ky_dd, Nam_hoc_dd, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Thanh phan diem"
    ''' <summary>
    ''' Component marks are identified below by six values: ID_diem, ID_thanh_phan, Lan_kiem_tra,
    ''' study round, term and year.
    ''' </summary>
    Private Function Insert_DiemThanhPhan(ByVal ID_diem As Integer, ByVal objDiemThanhPhan As Entity.DiemThanhPhan) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemThanhPhan(ID_diem, objDiemThanhPhan)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Update_DiemThanhPhan(ByVal ID_diem As Integer, ByVal objDiemThanhPhan As Entity.DiemThanhPhan) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemThanhPhan(ID_diem, objDiemThanhPhan)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletion also passes UserName to the DAL along with the six-part key.
    ''' </summary>
    Public Function Delete_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer,
                                         ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal UserName As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemThanhPhan(ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, UserName)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function CheckExist_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemThanhPhan(ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky, Nam_hoc)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Locks or unlocks one component mark, located by the same six-part key used for deletion.
    ''' </summary>
    Public Function Locked_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer,
                                         ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_DiemThanhPhan(ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sets a published flag, separate from the lock flag, on the same six-part key.
    ''' </summary>
    Public Function Published_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Lan_kiem_tra As Integer, ByVal Lan_hoc_TP As Integer,
                                          ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Published_DiemThanhPhan(ID_diem, ID_thanh_phan, Lan_kiem_tra, Lan_hoc_TP, Hoc_ky_TP, Nam_hoc_TP, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Thi"
    ''' <summary>
    ''' Exam attempts are keyed by ID_diem, Lan_thi, study round, term and year; Duyet_DiemKhongThi
    ''' calls this insert with Lan_thi fixed at 1.
    ''' </summary>
    Private Function Insert_DiemThi(ByVal ID_diem As Integer, ByVal objDiemThi As Entity.DiemThi) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemThi(ID_diem, objDiemThi)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Update_DiemThi(ByVal ID_diem As Integer, ByVal objDiemThi As Entity.DiemThi) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemThi(ID_diem, objDiemThi)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletion also carries UserName; Duyet_DiemKhongThi calls it both before re-inserting attempt
    ''' 1 and when it withdraws an approval.
    ''' </summary>
    Public Function Delete_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal UserName As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemThi(ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, UserName)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DAL's Integer; Chuyen_HocKyNamHocDiemThi treats that value as a Boolean, where 0
    ''' means no record exists.
    ''' </summary>
    Public Function CheckExist_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_Thi As Integer, ByVal Nam_hoc_thi As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemThi(ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_Thi, Nam_hoc_thi)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Locks or unlocks one exam attempt by its five-part key.
    ''' </summary>
    Public Function Locked_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_DiemThi(ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sets the published flag on one exam attempt, using the same key as Locked_DiemThi.
    ''' </summary>
    Public Function Published_DiemThi(ByVal ID_diem As Integer, ByVal Lan_thi As Integer, ByVal Lan_hoc_thi As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Published_DiemThi(ID_diem, Lan_thi, Lan_hoc_thi, Hoc_ky_thi, Nam_hoc_thi, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Thuc hanh"
    Private Function Insert_DiemThucHanh(ByVal ID_diem As Integer, ByVal objDiemThucHanh As Entity.DiemThucHanh) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemThucHanh(ID_diem, objDiemThucHanh)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function Update_DiemThucHanh(ByVal ID_diem As Integer, ByVal objDiemThucHanh As Entity.DiemThucHanh) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemThucHanh(ID_diem, objDiemThucHanh)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_thi_thuc_hanh As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Hoc_ky_thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String, ByVal UserName As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            ' The DAL receives Lan_thi_thuc_hanh after the year, not second as in this method's
            ' parameters, so callers use this method's order and the reordering happens only here.
            Return obj.Delete_DiemThucHanh(ID_diem, Lan_hoc_thuc_hanh, Hoc_ky_thuc_hanh, Nam_hoc_thuc_hanh, Lan_thi_thuc_hanh, UserName)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_thi_thuc_hanh As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Hoc_ky_Thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemThucHanh(ID_diem, Lan_hoc_thuc_hanh, Lan_thi_thuc_hanh, Hoc_ky_Thuc_hanh, Nam_hoc_thuc_hanh)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike Delete_ and CheckExist_DiemThucHanh, this method's own parameters already follow the
    ''' DAL order, with Lan_thi_thuc_hanh after the year.
    ''' </summary>
    Public Function Locked_DiemThucHanh(ByVal ID_diem As Integer, ByVal Lan_hoc_thuc_hanh As Integer, ByVal Hoc_ky_thuc_hanh As Integer, ByVal Nam_hoc_thuc_hanh As String, ByVal Lan_thi_thuc_hanh As Integer, ByVal Status As Boolean) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Locked_DiemThucHanh(ID_diem, Lan_hoc_thuc_hanh, Hoc_ky_thuc_hanh, Nam_hoc_thuc_hanh, Lan_thi_thuc_hanh, Status)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
#Region " Diem Khong Thi "
    ''' <summary>
    ''' The insert takes only the entity, so the key values of a non-exam mark travel inside
    ''' objDiemKhongThi.
    ''' </summary>
    Private Function Insert_DiemKhongThi(ByVal objDiemKhongThi As Entity.DiemKhongThi) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemKhongThi(objDiemKhongThi)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The update takes the entity plus an explicit key of ID_diem, study round, term and year, so
    ''' the key used to locate the row is the one passed here.
    ''' </summary>
    Private Function Update_DiemKhongThi(ByVal objDiemKhongThi As Entity.DiemKhongThi, ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemKhongThi(objDiemKhongThi, ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Forwards a single ID to the DAL; no mark entity or composite key is involved.
    ''' </summary>
    Public Function Update_exExamRooms_transferMark(ByVal ID As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_exExamRooms_transferMark(ID)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Writes the approval status of a non-exam mark and keeps the derived records in step with it:
    ''' approval builds a course result and exam attempt 1, and withdrawal may remove them.
    ''' </summary>
    Public Function Duyet_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String, ByVal Trang_thai As Boolean, ByVal Ghi_chu_hp As String, ByVal UserName As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            ' Approving (Trang_thai True) computes and stores the course result and exam attempt 1
            ' before the approval flag itself is written at the end.
            If Trang_thai = True Then
                '*Tinh diem hoc phan (diem tong ket)
                Dim objDiemTK As New Entity.DiemHocPhan
                Dim objDiemThi As New Entity.DiemThi
                Dim objDiem As New Entity.Diem
                ' Uses the first header in the shared arrDiem list; when that list is empty, a
                ' default Entity.Diem is passed instead, so the calculation still runs.
                If arrDiem.Count > 0 Then objDiem = arrDiem(0)
                ' DiemTBCHP is called with attempt 1, this non-exam mark's round, term and year,
                ' and the class's shared component list, formula and graduation flags; its keys
                ' are then set again below from this method's arguments.
                objDiemTK = DiemTBCHP(1, Lan_hoc_kt,
                                      Hoc_ky_kt, Nam_hoc_kt, objDiem,
                                      dsThanhPhanDiem,
                                      Cong_thuc_tinh_diem_TBCHP,
                                      Mon_tot_nghiep,
                                      Mon_dieu_kien_tot_nghiep, True)
                objDiemTK.ID_diem = ID_diem
                objDiemTK.Lan_thi_hp = 1
                objDiemTK.Lan_hoc_hp = Lan_hoc_kt
                objDiemTK.Hoc_ky_hp = Hoc_ky_kt
                objDiemTK.Nam_hoc_hp = Nam_hoc_kt
                ' The letter and numeric grades are both converted from the same TBCHP value
                ' through dsDiemQuyDoi, so they always describe the same average.
                objDiemTK.Diem_chu = dsDiemQuyDoi.QuyDoiDiemChu(objDiemTK.TBCHP)
                objDiemTK.Diem_so = dsDiemQuyDoi.QuyDoiDiemSo(objDiemTK.TBCHP)
                objDiemTK.Ghi_chu_hp = Ghi_chu_hp
                objDiemTK.UserName = UserName
                ' Any course result under the same attempt-1 key is deleted before the insert, so
                ' the row written carries the freshly computed values; the return values of both
                ' calls are ignored.
                Delete_DiemHocPhan(ID_diem:=ID_diem, Lan_thi_hp:=1, Lan_hoc_hp:=Lan_hoc_kt, Hoc_ky_hp:=Hoc_ky_kt, Nam_hoc_hp:=Nam_hoc_kt)
                Insert_DiemHocPhan(objDiemHocPhan:=objDiemTK)
                '*Lan_thi: 1
                objDiemThi.Lan_thi = 1
                objDiemThi.Lan_hoc_thi = Lan_hoc_kt
                objDiemThi.Hoc_ky_thi = Hoc_ky_kt
                objDiemThi.Nam_hoc_thi = Nam_hoc_kt
                objDiemThi.Diem_chu = objDiemTK.Diem_chu
                objDiemThi.Diem_so = objDiemTK.Diem_so
                ' The exam record copies the course result's letter and numeric grades, but stores
                ' 0 as the exam mark and is inserted already locked.
                objDiemThi.Diem_thi = 0
                objDiemThi.Ghi_chu = Ghi_chu_hp
                objDiemThi.UserName = UserName
                objDiemThi.Locked = True
                ' Exam attempt 1 is cleared and re-inserted under the same round, term and year as
                ' the course result, so the two derived rows share one key.
                Delete_DiemThi(ID_diem:=ID_diem, Lan_thi:=1, Lan_hoc_thi:=Lan_hoc_kt, Hoc_ky_thi:=Hoc_ky_kt, Nam_hoc_thi:=Nam_hoc_kt, UserName:=UserName)
                Insert_DiemThi(ID_diem:=ID_diem, objDiemThi:=objDiemThi)
            ElseIf CheckExist_DiemHocPhan_KyHieu(ID_diem:=ID_diem, Lan_thi_hp:=1, Lan_hoc_hp:=Lan_hoc_kt, Hoc_ky_hp:=Hoc_ky_kt, Nam_hoc_hp:=Nam_hoc_kt, Ghi_chu_hp:=Ghi_chu_hp) Then
                Delete_DiemHocPhan(ID_diem, 1, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt)
                Delete_DiemThi(ID_diem:=ID_diem, Lan_thi:=1, Lan_hoc_thi:=Lan_hoc_kt, Hoc_ky_thi:=Hoc_ky_kt, Nam_hoc_thi:=Nam_hoc_kt, UserName:=UserName)
            End If
            ' The status is always written last: after approval, after a withdrawal that removed
            ' rows, and after one that removed nothing. The caller gets only this call's result.
            Return obj.Duyet_DiemKhongThi(ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt, Trang_thai)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes a non-exam mark by ID_diem, study round, term and year.
    ''' </summary>
    Public Function Delete_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemKhongThi(ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike most CheckExist_ methods here, this one returns a Boolean directly from the DAL.
    ''' </summary>
    Private Function CheckExist_DiemKhongThi(ByVal ID_diem As Integer, ByVal Lan_hoc_kt As Integer, ByVal Hoc_ky_kt As Integer, ByVal Nam_hoc_kt As String) As Boolean
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemKhongThi(ID_diem, Lan_hoc_kt, Hoc_ky_kt, Nam_hoc_kt)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region " Diem Hoc Phan "
    ''' <summary>
    ''' Duyet_DiemKhongThi calls this after deleting the same key, so each approval writes one newly
    ''' computed row.
    ''' </summary>
    Public Function Insert_DiemHocPhan(ByVal objDiemHocPhan As Entity.DiemHocPhan) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Insert_DiemHocPhan(objDiemHocPhan)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Updates a course result located by the five-part key of ID_diem, attempt, study round, term
    ''' and year.
    ''' </summary>
    Public Function Update_DiemHocPhan(ByVal objDiemHocPhan As Entity.DiemHocPhan, ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemHocPhan(objDiemHocPhan, ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload addresses the row by ID_diem_hp and sets only the letter and numeric grades
    ''' passed in.
    ''' </summary>
    Public Function Update_DiemHocPhan(ByVal ID_diem_hp As Integer, ByVal Diem_chu As String, ByVal Diem_so As Double) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemHocPhan(ID_diem_hp, Diem_chu, Diem_so)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'Update diem tong ket cua cac sinh vien da duoc xu ly trong nhom xu ly
    Public Function Update_DiemHocPhan_XuLyNhom_TuChon(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal Ghi_chu_hp As String, ByVal UserName As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Update_DiemHocPhan_XuLyNhom_TuChon(ID_sv, ID_mon, ID_dt, Ghi_chu_hp, UserName)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the five-part key; Duyet_DiemKhongThi calls it with attempt 1.
    ''' </summary>
    Public Function Delete_DiemHocPhan(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemHocPhan(ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload is given only ID_diem, with no attempt, round, term or year.
    ''' </summary>
    Public Function Delete_DiemHocPhan(ByVal ID_diem As Integer) As Integer
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.Delete_DiemHocPhan(ID_diem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CheckExist_DiemHocPhan(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Boolean
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemHocPhan(ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Matches like CheckExist_DiemHocPhan but also compares Ghi_chu_hp, which is the test
    ''' Duyet_DiemKhongThi uses before removing derived rows.
    ''' </summary>
    Public Function CheckExist_DiemHocPhan_KyHieu(ByVal ID_diem As Integer, ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String, ByVal Ghi_chu_hp As String) As Boolean
        Try
            Dim obj As New DBManager.DiemMonHoc_DAL
            Return obj.CheckExist_DiemHocPhan_KyHieu(ID_diem, Lan_thi_hp, Lan_hoc_hp, Hoc_ky_hp, Nam_hoc_hp, Ghi_chu_hp)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Moves an exam attempt from (Hoc_ky_cu, Nam_hoc_cu) to (Hoc_ky_moi, Nam_hoc_moi). It returns
    ''' True only when the new slot had no record for the same Lan_thi and Lan_hoc.
    ''' </summary>
    Public Function Chuyen_HocKyNamHocDiemThi(ByVal UserName As String,
                                              ByVal ID_diem As Integer,
                                              ByVal Lan_hoc As Integer,
                                              ByVal Lan_thi As Integer,
                                              ByVal Hoc_ky_cu As Integer, ByVal Nam_hoc_cu As String,
                                              ByVal Hoc_ky_moi As Integer, ByVal Nam_hoc_moi As String) As Boolean
        Try
            'Check sang hoc ky khac lan_thi da ton tai chua ?
            Dim obj As New DBManager.DiemMonHoc_DAL
            ' The Integer result converts to Boolean: 0 gives False and the move goes ahead, while
            ' any nonzero value, such as 1, gives True and the move is skipped.
            Dim Exist_thi As Boolean = CheckExist_DiemThi(ID_diem, Lan_thi, Lan_hoc, Hoc_ky_moi, Nam_hoc_moi)
            If Exist_thi = False Then
                '*Thi: Update
                obj.Update_DiemThi_HocKy_NamHoc(UserName, ID_diem, Lan_hoc, Lan_thi, Hoc_ky_cu, Nam_hoc_cu, Hoc_ky_moi, Nam_hoc_moi)
                Return True
            End If
            ' False means the target term and year already hold this attempt, and the record in
            ' the old term is not touched.
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
End Class
End Namespace
