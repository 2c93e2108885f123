Imports System.Windows.Forms

''' <summary>
''' Well-known folders of the user.
''' </summary>
Public Class clsSpecialFolders
    Public ReadOnly Property MyDocsFolder As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End Get
    End Property

    ''' <summary>
    ''' The program's folder for this version among the user's local application data.
    ''' </summary>
    Public ReadOnly Property LocalAppFolderWithVersion As String
        Get
            Return Application.LocalUserAppDataPath
        End Get
    End Property
End Class
