Imports Microsoft.Win32

Namespace GalteZa

    ''' <summary>Reads and writes the values of one application under HKEY_CURRENT_USER\Software\GalteZa.</summary>
    Public Class DLRegistry

        Public Const RootPath As String = "Software\GalteZa"

        Public Property AppName As String = ""
        Public Property autoCreatePath As Boolean
        Public Property LoggerObject As DLLogger

        ''' <summary>
        ''' With AppName "Tool" the key is Software\GalteZa\Tool, and an empty AppName uses the root
        ''' itself.
        ''' </summary>
        Public ReadOnly Property KeyPath As String
            Get
                Return If(String.IsNullOrEmpty(AppName), RootPath, RootPath & "\" & AppName)
            End Get
        End Property

        ''' <summary>Returns the value, or DefaultValue when it or its key is missing; with CreateIfMissing the default is stored.</summary>
        Public Function GetValue(Name As String, Optional DefaultValue As Object = Nothing, Optional CreateIfMissing As Boolean = False) As Object
            Try
                ' The key is opened read-only. A missing key gives Nothing, which is treated like
                ' a missing value.
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyPath)
                    Dim value As Object = If(key Is Nothing, Nothing, key.GetValue(Name))
                    If value IsNot Nothing Then Return value
                End Using
                ' Reached only when the value is missing. A Nothing default is never stored, and
                ' the default is returned whether or not storing succeeded.
                If CreateIfMissing AndAlso DefaultValue IsNot Nothing Then SetValue(Name, DefaultValue, RegistryValueKind.String)
            Catch ex As Exception
                ' Errors such as denied access are logged as warnings, and the default is
                ' returned.
                Log("GetValue " & Name & ": " & ex.Message)
            End Try
            Return DefaultValue
        End Function

        ''' <summary>Stores the value; Nothing removes it.</summary>
        Public Function SetValue(Name As String, Value As Object, Optional Kind As RegistryValueKind = RegistryValueKind.String) As Boolean
            Try
                ' With autoCreatePath the whole key path is created as needed. Otherwise a missing
                ' key gives Nothing and the write is refused below.
                Using key As RegistryKey = If(autoCreatePath, Registry.CurrentUser.CreateSubKey(KeyPath), Registry.CurrentUser.OpenSubKey(KeyPath, True))
                    If key Is Nothing Then
                        Log("SetValue " & Name & ": " & KeyPath & " does not exist")
                        Return False
                    End If
                    If Value Is Nothing Then
                        ' With False, removing a value that is not there is not an error.
                        key.DeleteValue(Name, False)
                    Else
                        key.SetValue(Name, Value, Kind)
                    End If
                End Using
                Return True
            Catch ex As Exception
                Log("SetValue " & Name & ": " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stays silent without LoggerObject, and every registry problem goes out as WARNING with
        ''' source DLRegistry.
        ''' </summary>
        Private Sub Log(Message As String)
            If LoggerObject IsNot Nothing Then LoggerObject.WriteToLog(Message, DLLogger.LogSeverity_Enum.WARNING, "DLRegistry")
        End Sub

    End Class

End Namespace
