' Defines the shapes of a teaching-schedule response: a response object carrying a list of
' schedule rows and a list of calendar events, where each event can itself hold schedule rows. All
' members are auto-properties with no logic.
Imports System.Collections.Generic
Imports GarviLin.MarkCore.Entity
Namespace Entity
''' <summary>
''' Data and Events have no initializer, so both stay Nothing until the code building the response
''' assigns them.
''' </summary>
Public Class ResponseTeachSchedule
    Inherits ResponseBase
    Public Property Data As List(Of TeachSchedule)
    Public Property Events As List(Of [Event])
End Class
Public Class TeachSchedule
    Public Property ID_lich_day As Int64
    Public Property Ky_hieu As String
    Public Property Ten_mon As String
    Public Property Ten_lop As String
    Public Property Thu As Integer
    Public Property Ca_hoc As String
    Public Property Tu_tiet As Integer
    Public Property Den_tiet As Integer
    Public Property Giao_vien As String
    Public Property UserName As String
    Public Property Phong_hoc As String


    Public Property Tu_ngay As DateTime
    Public Property Den_ngay As DateTime
    Public Property Hoc_ky As Integer
    Public Property Nam_hoc As String

    Public Property Tu_gio As String
    Public Property Den_gio As String
    ''' <summary>
    ''' ModifyDate is nullable, so a row can carry no modification time, while unset non-nullable
    ''' dates such as Tu_ngay read as DateTime.MinValue.
    ''' </summary>
    Public Property ModifyDate As DateTime?
    Public Property Toa_nha As String


    Public Property ID_lop As Integer
    Public Property ID_cb As Integer
    Public Property ID_phong As Integer
    Public Property ID_mon As Integer
    Public Property Loai_lop As Integer


    Public Property Ngay_giang_day As DateTime
    Public Property Nghi_hoc As Boolean
    Public Property Hoc_bu As Boolean
End Class
''' <summary>
''' Event and End are Visual Basic keywords, hence the brackets around the class and the end
''' property; start and end are plain strings, not DateTime.
''' </summary>
Public Class [Event]
    Public Property title As String
    Public Property start As String
    Public Property [end] As String
    Public Property backgroundColor As String
    Public Property foreColor As String
    Public Property borderColor As String
    Public Property allDay As Boolean
    Public Property description As String
    Public Property dtSchedule As List(Of TeachSchedule)
End Class
End Namespace
