' Stand-in for the host program TORTERIO (not the real host): logging, settings, themes, the
' plug-in base classes and the host's controls, with only the members the plug-in calls.
Imports System.Configuration
Imports System.IO

Namespace TORTERIO
    Public Class LogHandler
        Public Shared Sub ShowError(ByVal type As Type, ByVal message As String, ByVal ex As Exception)
            Write("ERROR", type, message, ex)
        End Sub
        Public Shared Sub ShowError(ByVal type As Type, ByVal message As String, ByVal caption As String, ByVal ex As Exception)
            Write("ERROR", type, message, ex)
        End Sub
        Public Shared Sub ShowWarn(ByVal type As Type, ByVal message As String, ByVal caption As String, ByVal ex As Exception)
            Write("WARN", type, message, ex)
        End Sub
        Private Shared Sub Write(ByVal level As String, ByVal type As Type, ByVal message As String, ByVal ex As Exception)
            Dim line As String = level & " " & type.Name & ": " & message & If(ex Is Nothing, "", " | " & ex.Message)
            Console.Error.WriteLine(line.Replace(vbCr, " ").Replace(vbLf, " "))
        End Sub
    End Class

    Public Class SessionService
        Public Shared Function [Get](ByVal key As String, ByVal defaultValue As Object) As Object
            Dim value As String = ConfigurationManager.AppSettings(key)
            Return If(value Is Nothing, defaultValue, value)
        End Function
    End Class

    Public Class PropertyService
        Public Shared Function [Get](Of T)(ByVal key As String, ByVal defaultValue As T) As T
            Dim value As String = ConfigurationManager.AppSettings(key)
            If value Is Nothing Then Return defaultValue
            Return CType(Convert.ChangeType(value, GetType(T)), T)
        End Function
    End Class

    Public Class TORTERIO_TreeView
        Inherits TreeView
    End Class
End Namespace

Namespace TORTERIO.TORTERIO_Theming
    Public Class Theming
        Public Shared ReadOnly Property CurrentTheme As New Theme
    End Class

    Public Class Theme
        Public ReadOnly Property TextColor As Color = Color.Black
        Public ReadOnly Property AccentColor As Color = Color.SteelBlue
    End Class
End Namespace

Namespace TORTERIO.PlugInLib
    Public Class AbstractPlugInUC
        Inherits UserControl
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class PlugInInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal name As String, ByVal visible As Boolean, ByVal caption As String, ByVal hidden As Boolean, ByVal helpFile As String, ByVal enabled As Boolean)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SecurityInfoAttribute
        Inherits Attribute
        Public Sub New(ByVal providedNames As String())
        End Sub
    End Class

    Public Class ucHeader
        Inherits UserControl
        Private ReadOnly m_Title As New Label With {.Dock = DockStyle.Fill, .Font = New Font("Arial", 14.0!), .TextAlign = ContentAlignment.MiddleLeft}
        Public Sub New()
            Controls.Add(m_Title)
        End Sub
        Public Property Title As String
            Get
                Return m_Title.Text
            End Get
            Set(ByVal value As String)
                m_Title.Text = value
            End Set
        End Property
        Public Property ShowReports As Boolean
        Public Property ShowHelp As Boolean
    End Class

    Public Class PlugInManager
        Public Shared Property AppDataPath As String = AppDomain.CurrentDomain.BaseDirectory
        Private Shared m_ReportsPath As String
        Public Shared Property ReportsPath As String
            Get
                Return If(m_ReportsPath, Path.Combine(AppDataPath, "Reports"))
            End Get
            Set(ByVal value As String)
                m_ReportsPath = value
            End Set
        End Property
        ''' <summary>The host's help viewer is not part of the stand-in: it names the page only.</summary>
        Public Shared Sub ShowHelp(ByVal owner As Control, ByVal url As String)
            Console.Error.WriteLine("HELP " & url)
        End Sub
    End Class
End Namespace
