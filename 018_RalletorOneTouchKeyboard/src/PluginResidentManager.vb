' Discovers the plugin resident types, creates one instance of each, and drives every instance
' through its settings lifecycle. LoadPlugins must run first: it fills the type list and the
' resident list in the same order, starting with the built-in resident and followed by types from
' the plugin folder. Run, UpdateAllSettings and Shutdown then pair each resident with a
' ResidentSetting whose ClassFullName equals the resident's type full name. Run and
' UpdateAllSettings add new entries to App.Settings.ResidentSettings, and Shutdown adds them to
' the list it is given.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.IO

Public Class PluginResidentManager

    ''' <summary>
    ''' Empty read-only collections stand in until LoadPlugins swaps in filled ones, so PluginTypes
    ''' and PluginResidents never return Nothing, though _PluginInfos stays Nothing until then.
    ''' </summary>
    Private _PluginTypes As ReadOnlyCollection(Of Type) = _
        New ReadOnlyCollection(Of Type)(New Type() {})
    Private _PluginResidents As ReadOnlyCollection(Of ResidentBase) = _
        New ReadOnlyCollection(Of ResidentBase)(New ResidentBase() {})
    Private _PluginInfos As List(Of PluginInfo)

    Public ReadOnly Property PluginTypes() As ReadOnlyCollection(Of Type)
        Get
            Return _PluginTypes
        End Get
    End Property

    Public ReadOnly Property PluginResidents() As ReadOnlyCollection(Of ResidentBase)
        Get
            Return _PluginResidents
        End Get
    End Property

    Public ReadOnly Property PluginInfos() As List(Of PluginInfo)
        Get
            Return _PluginInfos
        End Get
    End Property

    ''' <summary>
    ''' Starts each resident with its saved setting, creating a default entry when none exists. An
    ''' exception from one resident is caught so the others still start.
    ''' </summary>
    Public Sub Run(ByVal residentSettings As List(Of ResidentSetting))
        For Each resident As ResidentBase In _PluginResidents
            Try
                Dim residentSetting As ResidentSetting = residentSettings.FirstOrDefault(Function(p) p.ClassFullName = resident.GetType.FullName)
                If residentSetting Is Nothing Then
                    ' A resident with no saved entry may offer defaults; if it returns Nothing, no
                    ' entry is stored and it runs with an empty dictionary instead.
                    Dim setting As Dictionary(Of String, String) = resident.CreateDefaultSetting
                    If setting IsNot Nothing Then
                        Dim s As New ResidentSetting
                        s.Resident = resident
                        s.ClassFullName = resident.GetType.FullName
                        s.ResidentName = resident.Name
                        s.Setting = setting

                        App.Settings.ResidentSettings.Add(s)
                        residentSetting = s
                    End If
                End If

                If residentSetting Is Nothing Then
                    resident.Run(New Dictionary(Of String, String))
                    Continue For
                End If

                resident.Run(residentSetting.Setting)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Lets each resident write its state into a setting dictionary. A resident with no existing
    ''' entry gets a fresh dictionary, and that dictionary becomes a new entry only if the resident
    ''' put at least one key in it.
    ''' </summary>
    Public Sub Shutdown(ByVal residentSettings As List(Of ResidentSetting))
        For Each resident As ResidentBase In _PluginResidents
            Try
                Dim residentSetting As ResidentSetting = residentSettings.FirstOrDefault(Function(p) p.ClassFullName = resident.GetType.FullName)
                If residentSetting Is Nothing Then
                    Dim setting As New Dictionary(Of String, String)
                    resident.Shutdown(setting)
                    If setting.Keys.Count <= 0 Then
                        Continue For
                    End If

                    Dim s As New ResidentSetting
                    s.ClassFullName = resident.GetType.FullName
                    s.ResidentName = resident.Name
                    s.Setting = setting

                    residentSettings.Add(s)
                    Continue For
                End If

                resident.Shutdown(residentSetting.Setting)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Collects the non-null menu items of all residents, sorted by Text in descending order, so
    ''' texts "B" and "A" come out as B, A.
    ''' </summary>
    Public Function GetRootMenusDescending() As List(Of ToolStripItem)
        Dim results As New List(Of ToolStripItem)

        Dim items = From resident In App.PluginResidentManager.PluginResidents _
            Select p = resident.MenuItem() _
            Where p IsNot Nothing

        For Each i As ToolStripItem In (From p In items Order By p.Text Descending)
            If i Is Nothing Then
                Continue For
            End If
            results.Add(i)
        Next

        Return results
    End Function

    Public Function Exists(ByVal classFullName As String) As Boolean
        Return PluginTypes().FirstOrDefault(Function(t) t.FullName = classFullName) IsNot Nothing
    End Function

    ''' <summary>
    ''' The type must expose a public shared property named Instance that returns a ResidentBase, so
    ''' each call returns that shared instance rather than constructing a new one.
    ''' </summary>
    Public Function CreatePluginResident(ByVal t As Type) As ResidentBase
        Dim pi As PropertyInfo = t.GetProperty("Instance", BindingFlags.Public Or BindingFlags.Static)
        Return DirectCast(pi.GetValue(Nothing, BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, Nothing), ResidentBase)
    End Function

    Public Function GetPluginResident(ByVal classFullName As String) As ResidentBase
        Return PluginResidents.FirstOrDefault(Function(c) c.GetType.FullName = classFullName)
    End Function

    ''' <summary>
    ''' Pushes changed settings to residents, but only for residents that have a matching entry in
    ''' residentSettings. If App.Settings has no entry for a resident, an entry is added that points
    ''' at the same Setting dictionary; otherwise the existing entry's Setting is replaced.
    ''' </summary>
    Public Sub UpdateAllSettings(ByVal residentSettings As List(Of ResidentSetting))
        For Each resident As ResidentBase In _PluginResidents
            Try
                Dim r As ResidentBase = resident
                Dim fullName As String = r.GetType.FullName
                Dim current As ResidentSetting = App.Settings.ResidentSettings.FirstOrDefault( _
                    Function(p) p.ClassFullName = fullName)
                Dim update As ResidentSetting = residentSettings.FirstOrDefault( _
                    Function(p) p.ClassFullName = fullName)
                If update Is Nothing Then
                    Continue For
                End If
                If current Is Nothing Then
                    Dim s As New ResidentSetting
                    s.Resident = r
                    s.ClassFullName = r.GetType.FullName
                    s.ResidentName = r.Name
                    s.Setting = update.Setting

                    App.Settings.ResidentSettings.Add(s)

                    r.UpdateSetting(update.Setting)
                    Continue For
                End If
                r.UpdateSetting(update.Setting)
                current.Setting = update.Setting
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Replaces both collections on each call, so references taken from the old ones keep the old
    ''' contents.
    ''' </summary>
    Public Sub LoadPlugins()
        Dim types As New List(Of Type)
        Dim residents As New List(Of ResidentBase)

        LoadInPlugins(types, residents)

        _PluginInfos = PluginReader.GetPlugins(GetType(Plugin.ResidentBase), _
                                                App.PluginManager.PluginSetting.PluginFolder, App.PluginManager.PluginSetting.OutPluginFileName)

        ' Every type a PluginInfo reports is added together with its resident, which keeps index i
        ' of PluginTypes matching index i of PluginResidents.
        For Each i As PluginInfo In _PluginInfos
            For Each t As Type In i.Types
                types.Add(t)
                residents.Add(CreatePluginResident(t))
            Next
        Next


        _PluginTypes = New ReadOnlyCollection(Of Type)(types)
        _PluginResidents = New ReadOnlyCollection(Of ResidentBase)(residents)
    End Sub

    Private Sub LoadInPlugins(ByVal types As List(Of Type), ByVal residents As List(Of ResidentBase))
        types.Add(GetType(Plugin.OneTouchResident))
        residents.Add(CreatePluginResident(GetType(Plugin.OneTouchResident)))
    End Sub

    ''' <summary>
    ''' Marks each saved entry as enabled only if its class was loaded, and for those entries
    ''' attaches the live resident and refreshes its display name from it; entries for missing
    ''' classes keep their old Resident and name.
    ''' </summary>
    Public Sub SetToResidentSettings(ByVal residentSettings As List(Of ResidentSetting))
        For Each s As ResidentSetting In residentSettings
            s.Enabled = Exists(s.ClassFullName)

            If s.Enabled Then
                Dim r As ResidentBase = GetPluginResident(s.ClassFullName)
                s.Resident = r
                s.ResidentName = r.Name
            End If
        Next
    End Sub
End Class
