Imports GarviLin.Client

''' <summary>
''' What the program shares between its screens: the signed-in user and the account client.
''' gDBType is 004's GarviLin.DAL.mdlCommon.gDBType, the value Connect_data_DALL sets.
''' </summary>
Module mdlCommon
    Public gobjUser As Entity.Users
    Public clsClient As UniSoftClient

    Public Enum vDBType
        MSSQL = 0
    End Enum
End Module
