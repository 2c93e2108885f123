''' <summary>
''' Facts about the system the program runs on.
''' </summary>
Public Class clsOSInfo
    Private mvarIsWine As Boolean?

    ''' <summary>
    ''' True when the program runs under Wine, which keeps its own settings under Software\Wine.
    ''' </summary>
    Public ReadOnly Property IsWine As Boolean
        Get
            If mvarIsWine Is Nothing Then
                Try
                    Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Wine")
                        mvarIsWine = Key IsNot Nothing
                    End Using
                Catch ex As Exception
                    mvarIsWine = False
                End Try
            End If
            Return mvarIsWine.Value
        End Get
    End Property
End Class
