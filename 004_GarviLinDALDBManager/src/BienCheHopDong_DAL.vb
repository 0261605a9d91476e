' Calls the sp_hrBienCheHopDong_* stored procedures, one public method per operation. Each method
' copies its arguments or an entity's fields into a parameter array, then passes that array to
' SelectTableSP for reads or to ExecuteSP for writes. The shared gDBType setting picks the
' provider on every call. eDBType.MSSQL builds SqlParameter objects with "@" names; other values
' build OracleParameter objects with ":" names against the same procedure name. Reads return a
' DataTable, writes return ExecuteSP's integer, and the existence checks turn a result table into
' a Boolean. The class keeps no state between calls, so the methods can be called in any order.
Imports GarviLin.Machine.UDB
Imports System.Data.SqlClient
''' <summary>
''' Has no fields or constructor of its own. Connection and provider details sit behind gDBType,
''' SelectTableSP and ExecuteSP.
''' </summary>
Public Class BienCheHopDong_DAL
    ''' <summary>
    ''' Passes the single key ID_can_bo to sp_hrBienCheHopDong_Load and returns the rows the
    ''' procedure selects. Only the parameter class and its name prefix differ between the two
    ''' branches.
    ''' </summary>
    Public Function Load_BienCheHopDong(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = eDBType.MSSQL Then
                ' In VB the number in param(0) is the upper index, not the count, so this declares
                ' a one-element array.
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrBienCheHopDong_Load", param)
            Else
                Dim param(0) As OracleClient.OracleParameter
                param(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrBienCheHopDong_Load", param)
            End If
        Catch ex As Exception
            ' Rethrows the caught exception to the caller. Nothing is logged or swallowed in this
            ' method.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds no parameters, so the same call serves both providers.
    ''' </summary>
    Public Function Load_BienCheHopDong_List() As DataTable
        Try
            Return SelectTableSP("sp_hrBienCheHopDong_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends ten entity fields to sp_hrBienCheHopDong_Insert and returns the integer that ExecuteSP
    ''' produces.
    ''' </summary>
    Public Function Insert_BienCheHopDong(ByVal obj As Entity.Entity.BienCheHopDong) As Integer
        Try
            If gDBType = eDBType.MSSQL Then
                ' Upper bound 9 gives ten slots, indices 0 to 9. Adding a field means raising this
                ' bound as well as filling the new index.
                Dim param(9) As SqlParameter
                param(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                param(1) = New SqlParameter("@ID_loai_hop_dong", obj.ID_loai_hop_dong)
                ' For a Date property, Nothing is the type's default value. When the entity holds
                ' that default, the procedure gets DBNull, so an unset date is stored as SQL NULL
                ' rather than as the default date.
                If obj.Ngay_bat_dau_hop_dong = Nothing Then
                    param(2) = New SqlParameter("@Ngay_bat_dau_hop_dong", DBNull.Value)
                Else param(2) = New SqlParameter("@Ngay_bat_dau_hop_dong", obj.Ngay_bat_dau_hop_dong)
                End If
                If obj.Ngay_ket_thuc_hop_dong = Nothing Then
                    param(3) = New SqlParameter("@Ngay_ket_thuc_hop_dong", DBNull.Value)
                Else param(3) = New SqlParameter("@Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                End If
                ' Non-date fields are passed as they stand, with no Nothing-to-DBNull mapping.
                param(4) = New SqlParameter("@Thoi_han_hop_dong", obj.Thoi_han_hop_dong)
                param(5) = New SqlParameter("@So_quyet_dinh_hop_dong", obj.So_quyet_dinh_hop_dong)
                If obj.Ngay_quyet_dinh_hop_dong = Nothing Then
                    param(6) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", DBNull.Value)
                Else param(6) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", obj.Ngay_quyet_dinh_hop_dong)
                End If
                param(7) = New SqlParameter("@Co_quan_quyet_dinh_hop_dong", obj.Co_quan_quyet_dinh_hop_dong)
                param(8) = New SqlParameter("@Hieu_luc_hop_dong", obj.Hieu_luc_hop_dong)
                param(9) = New SqlParameter("@Ghi_chu_hop_dong", obj.Ghi_chu_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Insert", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same fields as the insert plus the row key ID_bien_che_hop_dong in slot 0, so
    ''' every other field sits one index higher. For example, Ngay_bat_dau_hop_dong is param(2) in
    ''' Insert_BienCheHopDong but param(3) here.
    ''' </summary>
    Public Function Update_BienCheHopDong(ByVal obj As Entity.Entity.BienCheHopDong, ByVal ID_bien_che_hop_dong As Integer) As Integer
        Try
            If gDBType = eDBType.MSSQL Then
                ' Upper bound 10 gives eleven slots: the key plus the ten entity fields.
                Dim param(10) As SqlParameter
                param(0) = New SqlParameter("@ID_bien_che_hop_dong", ID_bien_che_hop_dong)
                param(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                param(2) = New SqlParameter("@ID_loai_hop_dong", obj.ID_loai_hop_dong)
                If obj.Ngay_bat_dau_hop_dong = Nothing Then
                    param(3) = New SqlParameter("@Ngay_bat_dau_hop_dong", DBNull.Value)
                Else param(3) = New SqlParameter("@Ngay_bat_dau_hop_dong", obj.Ngay_bat_dau_hop_dong)
                End If
                If obj.Ngay_ket_thuc_hop_dong = Nothing Then
                    param(4) = New SqlParameter("@Ngay_ket_thuc_hop_dong", DBNull.Value)
                Else param(4) = New SqlParameter("@Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                End If
                param(5) = New SqlParameter("@Thoi_han_hop_dong", obj.Thoi_han_hop_dong)
                param(6) = New SqlParameter("@So_quyet_dinh_hop_dong", obj.So_quyet_dinh_hop_dong)
                If obj.Ngay_quyet_dinh_hop_dong = Nothing Then
                    param(7) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", DBNull.Value)
                Else param(7) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", obj.Ngay_quyet_dinh_hop_dong)
                End If
                param(8) = New SqlParameter("@Co_quan_quyet_dinh_hop_dong", obj.Co_quan_quyet_dinh_hop_dong)
                param(9) = New SqlParameter("@Hieu_luc_hop_dong", obj.Hieu_luc_hop_dong)
                param(10) = New SqlParameter("@Ghi_chu_hop_dong", obj.Ghi_chu_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Update", param)
            Else
                ' Keeps the same eleven slots in the same order as the MSSQL branch. The three
                ' dates are passed straight from the entity, without the DBNull mapping used
                ' above.
                Dim param(10) As OracleClient.OracleParameter
                param(0) = New OracleClient.OracleParameter(":ID_bien_che_hop_dong", ID_bien_che_hop_dong)
                param(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                param(2) = New OracleClient.OracleParameter(":ID_loai_hop_dong", obj.ID_loai_hop_dong)
                param(3) = New OracleClient.OracleParameter(":Ngay_bat_dau_hop_dong", obj.Ngay_bat_dau_hop_dong)
                param(4) = New OracleClient.OracleParameter(":Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                param(5) = New OracleClient.OracleParameter(":Thoi_han_hop_dong", obj.Thoi_han_hop_dong)
                param(6) = New OracleClient.OracleParameter(":So_quyet_dinh_hop_dong", obj.So_quyet_dinh_hop_dong)
                param(7) = New OracleClient.OracleParameter(":Ngay_quyet_dinh_hop_dong", obj.Ngay_quyet_dinh_hop_dong)
                param(8) = New OracleClient.OracleParameter(":Co_quan_quyet_dinh_hop_dong", obj.Co_quan_quyet_dinh_hop_dong)
                param(9) = New OracleClient.OracleParameter(":Hieu_luc_hop_dong", obj.Hieu_luc_hop_dong)
                param(10) = New OracleClient.OracleParameter(":Ghi_chu_hop_dong", obj.Ghi_chu_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Update", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only ID_can_bo. Which rows change, and to what values, is decided inside
    ''' sp_hrBienCheHopDong_Update_HieuLuc.
    ''' </summary>
    Public Function Update_BienCheHopDong_HieuLuc(ByVal ID_can_bo As Integer) As Integer
        Try
            If gDBType = eDBType.MSSQL Then
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return ExecuteSP("sp_hrBienCheHopDong_Update_HieuLuc", param)
            Else
                Dim param(0) As OracleClient.OracleParameter
                param(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return ExecuteSP("sp_hrBienCheHopDong_Update_HieuLuc", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the same ten parameters in the same slots as Insert_BienCheHopDong, with no
    ''' ID_bien_che_hop_dong. The procedure therefore picks its target rows from the supplied field
    ''' values, not from a row key.
    ''' </summary>
    Public Function Update_BienCheHopDong_Theo_So_QuyetDinh_LoaiHopDong(ByVal obj As Entity.Entity.BienCheHopDong) As Integer
        Try
            If gDBType = eDBType.MSSQL Then
                Dim param(9) As SqlParameter
                param(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                param(1) = New SqlParameter("@ID_loai_hop_dong", obj.ID_loai_hop_dong)
                ' Applies the same empty-date rule as the insert to all three dates, so an unset
                ' date reaches the procedure as NULL.
                If obj.Ngay_bat_dau_hop_dong = Nothing Then
                    param(2) = New SqlParameter("@Ngay_bat_dau_hop_dong", DBNull.Value)
                Else param(2) = New SqlParameter("@Ngay_bat_dau_hop_dong", obj.Ngay_bat_dau_hop_dong)
                End If
                If obj.Ngay_ket_thuc_hop_dong = Nothing Then
                    param(3) = New SqlParameter("@Ngay_ket_thuc_hop_dong", DBNull.Value)
                Else param(3) = New SqlParameter("@Ngay_ket_thuc_hop_dong", obj.Ngay_ket_thuc_hop_dong)
                End If
                param(4) = New SqlParameter("@Thoi_han_hop_dong", obj.Thoi_han_hop_dong)
                param(5) = New SqlParameter("@So_quyet_dinh_hop_dong", obj.So_quyet_dinh_hop_dong)
                If obj.Ngay_quyet_dinh_hop_dong = Nothing Then
                    param(6) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", DBNull.Value)
                Else param(6) = New SqlParameter("@Ngay_quyet_dinh_hop_dong", obj.Ngay_quyet_dinh_hop_dong)
                End If
                param(7) = New SqlParameter("@Co_quan_quyet_dinh_hop_dong", obj.Co_quan_quyet_dinh_hop_dong)
                param(8) = New SqlParameter("@Hieu_luc_hop_dong", obj.Hieu_luc_hop_dong)
                param(9) = New SqlParameter("@Ghi_chu_hop_dong", obj.Ghi_chu_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Update_Theo_So_QuyetDinh_LoaiHopDong", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by row key alone and returns ExecuteSP's integer result.
    ''' </summary>
    Public Function Delete_BienCheHopDong(ByVal ID_bien_che_hop_dong As Integer) As Integer
        Try
            If gDBType = eDBType.MSSQL Then
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@ID_bien_che_hop_dong", ID_bien_che_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Delete", param)
            Else
                Dim param(0) As OracleClient.OracleParameter
                param(0) = New OracleClient.OracleParameter(":ID_bien_che_hop_dong", ID_bien_che_hop_dong)
                Return ExecuteSP("sp_hrBienCheHopDong_Delete", param)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when sp_hrBienCheHopDong_CheckExist yields at least one row for the four given
    ''' values. For example, one matching row gives 1 &gt; 0, so True, and an empty table gives 0
    ''' &gt; 0, so False.
    ''' </summary>
    Public Function CheckExist_BienCheHopDong(ByVal ID_loai_hop_dong As Integer, ByVal ID_can_bo As Integer, ByVal Ngay_bat_dau_hop_dong As Date, ByVal So_quyet_dinh_hop_dong As String) As Boolean
        Try
            If gDBType = eDBType.MSSQL Then
                Dim param(3) As SqlParameter
                ' The array order differs from the signature: So_quyet_dinh_hop_dong comes before
                ' Ngay_bat_dau_hop_dong. The slots are named, so each value is labelled by its own
                ' name.
                param(0) = New SqlParameter("@ID_loai_hop_dong", ID_loai_hop_dong)
                param(1) = New SqlParameter("@ID_can_bo", ID_can_bo)
                param(2) = New SqlParameter("@So_quyet_dinh_hop_dong", So_quyet_dinh_hop_dong)
                ' Passes the date exactly as given. Unlike the insert and update paths, there is
                ' no Nothing-to-DBNull mapping here.
                param(3) = New SqlParameter("@Ngay_bat_dau_hop_dong", Ngay_bat_dau_hop_dong)
                Dim temp As DataTable = SelectTableSP("sp_hrBienCheHopDong_CheckExist", param)
                ' Only the row count is read; the returned columns are ignored.
                If temp.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Works like CheckExist_BienCheHopDong but matches on only ID_can_bo and
    ''' So_quyet_dinh_hop_dong. At least one returned row gives True.
    ''' </summary>
    Public Function CheckExist_BienCheHopDong_SoQD(ByVal ID_can_bo As Integer, ByVal So_quyet_dinh_hop_dong As String) As Boolean
        Try
            If gDBType = eDBType.MSSQL Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                param(1) = New SqlParameter("@So_quyet_dinh_hop_dong", So_quyet_dinh_hop_dong)
                Dim temp As DataTable = SelectTableSP("sp_hrBienCheHopDong_SoQD_CheckExist", param)
                If temp.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' On this path the parameter array holds only :ID_can_bo. So_quyet_dinh_hop_dong
                ' is not sent to the procedure.
                Dim param(0) As OracleClient.OracleParameter
                param(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                ' Calls the same procedure name as the MSSQL branch and applies the same row-count
                ' test to the result.
                Dim temp As DataTable = SelectTableSP("sp_hrBienCheHopDong_SoQD_CheckExist", param)
                If temp.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
