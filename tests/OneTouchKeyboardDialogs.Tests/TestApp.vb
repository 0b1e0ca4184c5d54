Imports System.Reflection
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Starts the parts of the program the dialogs rely on, as MainForm.Startup does, in a data folder of the tests.
''' </summary>
Public Module TestApp
    Private started As Boolean

    Public ReadOnly Property DataFolder As String = Path.Combine(Path.GetTempPath(), "otk-dialogs-tests")

    Public Sub Start()
        If started Then Return
        started = True
        ' The plug-in folder is the folder of the tests, so RecordCommand is loaded as a plug-in command.
        App.Settings.PluginSetting.PluginFolder = Path.GetDirectoryName(GetType(RecordCommand).Assembly.Location)
        App.PluginManager = New PluginManager With {.PluginSetting = App.Settings.PluginSetting}
        App.PluginManager.LoadPlugins()
        App.HotkeyManager = New Ralletor.Windows.Forms.HotkeyManager()
        App.Design = New OneTouchKeyboardDesign()
    End Sub

    ''' <summary>Runs the message loop until done is true or ms have passed.</summary>
    Public Function Pump(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return done()
    End Function

    Public Function NewSetting(ByVal command As Type, ByVal ParamArray keyValues As String()) As CommandSetting
        Dim cs As New CommandSetting With {.ClassFullName = command.FullName, .Enabled = True, _
                                           .Command = DirectCast(Activator.CreateInstance(command), CommandBase)}
        cs.CommandName = cs.Command.Name
        For i As Integer = 0 To keyValues.Length - 1 Step 2
            cs.Parameter(keyValues(i)) = keyValues(i + 1)
        Next
        Return cs
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim m As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic).First( _
            Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(target, args)
    End Function

    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function
End Module

''' <summary>
''' A command of the tests: it writes its Text into Log, and ends the list when Break is set.
''' </summary>
Public Class RecordCommand
    Inherits CommandBase
    Public Shared ReadOnly Log As New List(Of String)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "record"
        End Get
    End Property
    Public Overrides ReadOnly Property Description As String
        Get
            Return "record"
        End Get
    End Property
    Public Overrides ReadOnly Property Category As String
        Get
            Return "tests"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Log.Add(param("Text"))
        OnExecuted(New ExecutedEventArgs(param.ContainsKey("Break")))
    End Sub
End Class
