''' <summary>
''' Facts about the running program: its title (used as the footer of reports), its folder and the
''' name of this computer.
''' </summary>
Public NotInheritable Class App
    ''' <summary>
    ''' The title the program's assembly gives itself, or its name where it gives none.
    ''' </summary>
    Public Shared ReadOnly Property Title As String
        Get
            Dim Asm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly())
            Dim Attr As Reflection.AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(Asm, GetType(Reflection.AssemblyTitleAttribute)), Reflection.AssemblyTitleAttribute)
            If Attr IsNot Nothing AndAlso Attr.Title <> "" Then Return Attr.Title
            Return Asm.GetName.Name
        End Get
    End Property

    ''' <summary>
    ''' The folder the program was started from.
    ''' </summary>
    Public Shared ReadOnly Property Path As String
        Get
            Return System.Windows.Forms.Application.StartupPath
        End Get
    End Property

    Public Shared ReadOnly Property ComputerName As String
        Get
            Return Environment.MachineName
        End Get
    End Property
End Class
