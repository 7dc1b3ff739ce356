Namespace GalteZa

    ''' <summary>Where and how SqlLib connects: server type, address, credentials and options.</summary>
    <Serializable>
    Public Class SQLLibConnectionSettings

        ' Several files name the same server type, protocol or authentication differently; the aliases share one value.
        Public Enum Server_Type_Enum
            SQLServer = 0
            SQL_Server_Type = 0
            MS_SQL = 0
            MS_SQL_Server = 0
            MySQL_Server_Type = 1
            MySQL_Server = 1
            PostgreSQL_Type = 2
            Oracle_Type = 3
            Firebird_Type = 4
        End Enum

        Public Enum Server_Protocol_Enum
            Protocol_Default = 0
            Default_ = 0
            Protocol_TCPIP = 1
            TCPIP = 1
            Protocol_NamedPipes = 2
            NamedPipes = 2
            Protocol_SharedMemory = 3
            SharedMemory = 3
        End Enum

        ' The values follow the order of the dialog's authentication combo, which selects index value - 1.
        Public Enum Authentication_Type_Enum
            Windows_Authentication = 1
            SQL_Authentication = 2
            ADIntegrated_Authentication = 3
            ADPassword_Authentication = 4
        End Enum

        Public Property Server_Type As Server_Type_Enum = Server_Type_Enum.SQLServer
        Public Property Server_Address As String = ""
        ''' <summary>0 means the server type's default port.</summary>
        Public Property Server_Port As Integer
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Database As String = ""
        Public Property Authentication_Type As Authentication_Type_Enum = Authentication_Type_Enum.Windows_Authentication
        Public Property Server_Protocol As Server_Protocol_Enum = Server_Protocol_Enum.Protocol_Default
        Public Property Encrypt As Boolean
        ''' <summary>Seconds.</summary>
        Public Property ConnectionTimeout As Integer = 15

    End Class

End Namespace
