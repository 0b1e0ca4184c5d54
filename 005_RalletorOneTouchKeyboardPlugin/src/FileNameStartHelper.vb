' Lists and launches entries of shell folders through late-bound calls on the Windows
' Shell.Application COM object. Each public method creates its own Shell.Application instance,
' opens a folder namespace, then walks or counts its Items. A Finally block releases every COM
' reference the method took, so no shell state is shared between calls. Entries are identified by
' display name and by the item's Path string, and RunFile matches on that same Path. Failures are
' swallowed and show up only as empty or partial results, or as False.
Imports System.Windows.Forms
Imports Ralletor.Windows.Forms

Public NotInheritable Class FileNameStartHelper
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so its members are used
    ''' only through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns one menu item per entry of the namespace below, with the entry's Path passed to the
    ''' constructor and stored in Tag. If a shell call fails partway, the items gathered so far are
    ''' returned.
    ''' </summary>
    Public Shared Function CreateComputerMenuItems() As ToolStripMenuItem()
        Dim retItems As List(Of ToolStripDelayImageMenuItem) = New List(Of ToolStripDelayImageMenuItem)()
        Dim shellAppType As Type = Nothing
        Dim shell As Object = Nothing
        Dim folder As Object = Nothing
        Dim items As Object = Nothing
        Try
            shell = CreateObject("Shell.Application")
            ' The namespace is given as a "::" class-ID string rather than a directory path, so
            ' the entries come from a shell namespace, not a file listing.
            folder = shell.[NameSpace]("::{20D04FE0-3AEA-1069-A2D8-08002B30309D}")
            items = folder.Items

            For Each item As Object In items
                ' Details column 0 gives the display name, which can differ from the last segment
                ' of Path.
                Dim itemName As String = folder.GetDetailsOf(item, 0)
                Dim itemPath As String = item.Path
                Dim dropDownMenuItem As ToolStripDelayImageMenuItem = New ToolStripDelayImageMenuItem(itemName, itemPath)
                dropDownMenuItem.Tag = itemPath
                dropDownMenuItem.DoubleClickEnabled = True
                ' A placeholder child makes the item show a submenu arrow. Its real contents are
                ' not added here.
                dropDownMenuItem.DropDownItems.Add("(なし)")
                retItems.Add(dropDownMenuItem)
                ' Each enumerated item is released as soon as it has been read, so COM references
                ' do not pile up until garbage collection.
                If System.Runtime.InteropServices.Marshal.IsComObject(item) Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(item)
                End If
            Next
        Catch e As Exception
        Finally
            'Shell.application オブジェクトを開放する
            If items IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(items) Then
                ' References are released in reverse order of acquisition. Each Nothing check
                ' skips a reference that was never obtained because the failure came earlier.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(items)
            End If
            If folder IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(folder) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
            End If
            If shell IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(shell) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shell)
            End If
        End Try
        Return retItems.ToArray()
    End Function

    ''' <summary>
    ''' Returns the name and Path of each item in folderPath. If folderPath is Nothing or the shell
    ''' cannot open it, a call inside the Try throws, and the method returns an empty or partial
    ''' list instead of raising an exception.
    ''' </summary>
    Public Shared Function GetItems(folderPath As String) As List(Of NamePathPidl)
        Dim retList As List(Of NamePathPidl) = New List(Of NamePathPidl)()
        Dim shellAppType As Type = Nothing
        Dim shell As Object = Nothing
        Dim folder As Object = Nothing
        Dim items As Object = Nothing
        Try
            shell = CreateObject("Shell.Application")
            folder = shell.[NameSpace](folderPath.ToString())
            items = folder.Items

            For Each item As Object In items
                Dim itemName As String = folder.GetDetailsOf(item, 0)
                Dim itemPath As String = item.Path
                retList.Add(New NamePathPidl(itemName, itemPath))
                If System.Runtime.InteropServices.Marshal.IsComObject(item) Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(item)
                End If
            Next
        Catch e As Exception
        Finally
            'Shell.application オブジェクトを開放する
            If items IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(items) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(items)
            End If
            If folder IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(folder) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
            End If
            If shell IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(shell) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shell)
            End If
        End Try
        Return retList
    End Function

    ''' <summary>
    ''' Invokes the first item whose Path equals filePath and returns True. It returns False when no
    ''' item matches or when the folder cannot be opened.
    ''' </summary>
    Public Shared Function RunFile(folderPath As String, filePath As String) As Boolean
        Dim shellAppType As Type = Nothing
        Dim shell As Object = Nothing
        Dim folder As Object = Nothing
        Dim items As Object = Nothing
        Try
            shell = CreateObject("Shell.Application")
            folder = shell.[NameSpace](folderPath.ToString())
            items = folder.Items

            For Each item As Object In items
                Dim itemName As String = folder.GetDetailsOf(item, 0)
                Dim itemPath As String = item.Path
                If itemPath = filePath Then
                    ' InvokeVerb with no argument runs the item's default verb.
                    item.InvokeVerb()
                    If System.Runtime.InteropServices.Marshal.IsComObject(item) Then
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(item)
                    End If
                    ' Returning here still runs the Finally block, so items, folder and shell are
                    ' also released when the search succeeds.
                    Return True
                End If
                If System.Runtime.InteropServices.Marshal.IsComObject(item) Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(item)
                End If
            Next
        Catch e As Exception
        Finally
            'Shell.application オブジェクトを開放する
            If items IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(items) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(items)
            End If
            If folder IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(folder) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
            End If
            If shell IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(shell) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shell)
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks only Count and does not enumerate the items. A path that cannot be opened gives
    ''' False, and so does a Count of 0, which falls through to the final Return.
    ''' </summary>
    Public Shared Function HasItems(folderPath As String) As Boolean
        Dim shellAppType As Type = Nothing
        Dim shell As Object = Nothing
        Dim folder As Object = Nothing
        Dim items As Object = Nothing
        Try
            shell = CreateObject("Shell.Application")
            folder = shell.[NameSpace](folderPath.ToString())
            items = folder.Items
            If items.Count >= 1 Then
                Return True
            End If
        Catch e As Exception
        Finally
            'Shell.application オブジェクトを開放する
            If items IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(items) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(items)
            End If
            If folder IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(folder) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
            End If
            If shell IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(shell) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(shell)
            End If
        End Try
        Return False
    End Function
End Class
