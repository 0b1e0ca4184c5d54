' Builds the list of gadget types, which is the built-in button type plus any types PluginReader
' finds in the plugin folder, and keeps one instance of each. LoadPlugins fills both read-only
' collections at the same time. It reads the folder and file name from
' App.PluginManager.PluginSetting, so that setting must be assigned before it runs.
' SetToGadgetSettings then checks each saved gadget setting by class name, enables or disables it,
' and gives each enabled one its own new gadget instance.
Imports System.Collections.ObjectModel
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.IO

Public Class PluginGadgetManager

    ''' <summary>
    ''' Starts empty so that Exists returns False, rather than failing, until LoadPlugins has run.
    ''' </summary>
    Private _PluginTypes As New ReadOnlyCollection(Of Type)(New Type() {})
    Private _PluginGadgets As New ReadOnlyCollection(Of OneTouchGadget)(New OneTouchGadget() {})
    Private _PluginInfos As List(Of PluginInfo)

    Public ReadOnly Property PluginTypes() As ReadOnlyCollection(Of Type)
        Get
            Return _PluginTypes
        End Get
    End Property

    Public ReadOnly Property PluginGadgets() As ReadOnlyCollection(Of OneTouchGadget)
        Get
            Return _PluginGadgets
        End Get
    End Property

    Public ReadOnly Property PluginInfos() As List(Of PluginInfo)
        Get
            Return _PluginInfos
        End Get
    End Property

    Public Function Exists(ByVal classFullName As String) As Boolean

        Dim t As Type = PluginTypes.FirstOrDefault(Function(t1) t1.FullName = classFullName)

        Return t IsNot Nothing
    End Function

    Public Function CreatePluginGadget(ByVal t As Type) As OneTouchGadget
        Return CType(Activator.CreateInstance(t), OneTouchGadget)
    End Function

    ''' <summary>
    ''' Returns a new instance on each call, not the one held in PluginGadgets. An unknown name
    ''' leaves t as Nothing, so callers check Exists first, as SetToGadgetSettings does.
    ''' </summary>
    Public Function CreatePluginGadget(ByVal classFullName As String) As OneTouchGadget

        Dim t As Type = PluginTypes.FirstOrDefault(Function(gt) gt.FullName = classFullName)

        Return CType(Activator.CreateInstance(t), OneTouchGadget)
    End Function

    Public Sub LoadPlugins()
        Dim types As New List(Of Type)
        Dim gadgets As New List(Of OneTouchGadget)

        LoadInPlugins(types, gadgets)

        _PluginInfos = PluginReader.GetPlugins(
            GetType(OneTouchGadget),
            App.PluginManager.PluginSetting.PluginFolder,
            App.PluginManager.PluginSetting.OutPluginFileName
        )

        ' External types are added after the built-in one, so if two types share a full name,
        ' FirstOrDefault picks the built-in type.
        For Each pi As PluginInfo In _PluginInfos
            For Each t As Type In pi.Types
                types.Add(t)
                gadgets.Add(CreatePluginGadget(t))
            Next
        Next

        ' Both collections are replaced only after loading completes, and they stay index-aligned:
        ' each gadget sits at the same position as its type.
        _PluginTypes = New ReadOnlyCollection(Of Type)(types)
        _PluginGadgets = New ReadOnlyCollection(Of OneTouchGadget)(gadgets)
    End Sub

    Private Sub LoadInPlugins(ByVal types As List(Of Type), ByVal gadgets As List(Of OneTouchGadget))
        types.Add(GetType(GadgetButton))
        gadgets.Add(CreatePluginGadget(GetType(GadgetButton)))
    End Sub

    Public Sub SetToGadgetSettings(ByVal gadgetSettings As List(Of OneTouchBarSetting))
        If gadgetSettings Is Nothing Then Return

        For Each otbs As OneTouchBarSetting In gadgetSettings
            SetToGadgetSettings(otbs.GadgetSettings)
        Next
    End Sub

    Public Sub SetToGadgetSettings(ByVal gadgetSettings As List(Of GadgetSetting))
        For Each gs As GadgetSetting In gadgetSettings
            ' A name with no loaded type disables the setting and leaves its other fields as they
            ' were.
            gs.Enabled = Exists(gs.ClassFullName)
            If gs.Enabled Then
                gs.Gadget = CreatePluginGadget(gs.ClassFullName)
                gs.GadgetName = gs.Gadget.GadgetName
                ' Each setting gets a separate gadget, and the saved Setting is assigned to it so
                ' the gadget starts from the stored values.
                gs.Gadget.Setting = gs.Setting
            End If
        Next
    End Sub

End Class
