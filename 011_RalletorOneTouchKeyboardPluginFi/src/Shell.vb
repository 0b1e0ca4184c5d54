' Reads Windows Explorer detail columns through the Shell.Application COM object. AllFileItem
' lists the column numbers and names the shell offers. GetOutputItem takes a chosen set of those
' numbers and builds one row of text for each entry in a folder, asking FileHelper.GetFileItem
' first and using the shell's detail text when that returns empty. COM objects are released in
' Finally blocks, and exceptions are swallowed, so both methods return whatever they have
' collected.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.IO

Public NotInheritable Class Shell

	''' <summary>
	''' 方向を決定する文字列(左から右)
	''' </summary>
	Private Const LeftToRightMark As Char = ChrW(&H200E)

	''' <summary>
	''' 方向を決定する文字列(左から右)
	''' </summary>
	Private Const LeftToRightEmbeding As Char = ChrW(&H202A)

	''' <summary>
	''' 書式のネストの解除
	''' </summary>
	Private Const PopDirectionalFormatting As Char = ChrW(&H202C)

	''' <summary>
	''' 全てのエクスプローラーから取得
	''' </summary>
	Public Shared Function AllFileItem() As List(Of KeyValuePair(Of Integer, String))

		Dim result As New List(Of KeyValuePair(Of Integer, String))

		Dim shellApp As Object = Nothing
		Dim shellType As Type = Nothing

		Try

			' Shell.Applicationを作成する
			shellApp = CreateObject("Shell.Application")

			Try

				Dim ns As Object = Nothing

				Try
					' NameSpace("C:\")の取得
					ns = shellApp.[NameSpace]("C:\")
					' With Nothing as the item, GetDetailsOf returns column header names. Numbers
					' 1 to 400 are probed and empty names are skipped, so the numbers kept need
					' not be consecutive; column 0 is never queried.
					Dim num As Integer = 1

					Do
						' 全項目取得
						Dim name As String = ns.GetDetailsOf(Nothing, num)

						If name <> String.Empty Then
							' 項目をリストに追加する
							result.Add(New KeyValuePair(Of Integer, String)(num, name))
						End If
						num += 1
					Loop While num <= 400
				Catch ex As Exception
				Finally
					If ns IsNot Nothing AndAlso Marshal.IsComObject(ns) Then
						Marshal.ReleaseComObject(ns)
					End If
				End Try
			Catch ex As Exception
			End Try
		Catch ex As Exception
		Finally
			If shellApp IsNot Nothing AndAlso Marshal.IsComObject(shellApp) Then
				Marshal.ReleaseComObject(shellApp)
			End If
		End Try
		Return result
	End Function

	''' <summary>
	''' フォルダ内の各ファイルについて出力項目を取得する
	''' </summary>
	Public Shared Function GetOutputItem(parentDirectory As String, outputItem As List(Of KeyValuePair(Of Integer, String)), removeFolder As Boolean, removeHiddenFile As Boolean, removeSystemFile As Boolean, fileListWriter As FileListWriterForm, worker As BackgroundWorker, ByRef createdFileCount As Integer, allFileCount As Integer) As List(Of List(Of String))

		Dim result As New List(Of List(Of String))

		Dim shellApp As Object = Nothing
		Dim shellType As Type = Nothing

		Try


			' Shell.Applicationを作成する
			shellApp = CreateObject("Shell.Application")

			Try

				Dim ns As Object = Nothing

				Try

					' パスの取得
					ns = shellApp.[NameSpace](Path.GetFullPath(parentDirectory))

					' Only the folder's direct entries are visited, files and subfolders alike.
					For Each entryPath As String In Directory.GetFileSystemEntries(parentDirectory)

						Try

							' A cancelled run returns the rows built so far, and the Finally
							' blocks still release the COM objects.
							If fileListWriter.cancelled Then Return result

							' The count is ByRef, so the caller sees each increment. It is raised
							' before the filters below, so skipped entries still advance progress:
							' 3 of 12 reports 25.
							createdFileCount += 1
							worker.ReportProgress(Convert.ToInt32(createdFileCount / allFileCount * 100.0), New FileListState(createdFileCount, allFileCount))

							Dim dirInfo As New DirectoryInfo(entryPath)

							' The three filters are independent, so an entry is skipped if any
							' enabled filter matches its attributes.
							If removeFolder AndAlso (dirInfo.Attributes And FileAttributes.Directory) > 0 Then
								Continue For
							End If

							If removeHiddenFile AndAlso (dirInfo.Attributes And FileAttributes.Hidden) > 0 Then
								Continue For
							End If

							If removeSystemFile AndAlso (dirInfo.Attributes And FileAttributes.System) > 0 Then
								Continue For
							End If

							' 取得する項目
							Dim fileItems As New List(Of String)

							Dim sf As Object = Nothing

							Try
								' サブフォルダを取得する
								sf = ns.ParseName(Path.GetFileName(entryPath))

								' Each row starts with the parent folder and the entry name,
								' followed by one cell for each outputItem entry in list order.
								fileItems.Add(parentDirectory)
								fileItems.Add(Path.GetFileName(entryPath))

								For Each item As KeyValuePair(Of Integer, String) In outputItem

									Dim fileItem As String = FileHelper.GetFileItem(entryPath, item.Key)

									If (fileItem = String.Empty) Then
										' Keys that GetFileItem does not handle are read from the
										' shell's detail column with the same number.
										fileItem = ns.GetDetailsOf(sf, item.Key)
									End If

									' The three directional characters are removed from every
									' cell, whichever source produced it.
									fileItem = fileItem.Replace(LeftToRightMark, String.Empty).Replace(LeftToRightEmbeding, String.Empty).Replace(PopDirectionalFormatting, String.Empty)

									fileItems.Add(fileItem)

								Next
							Catch ex As Exception
								' If the failure came before the name cells were added, they are
								' added here so the row still starts with the folder and name.
								If fileItems.Count = 0 Then
									fileItems.Add(parentDirectory)
									fileItems.Add(Path.GetFileName(entryPath))
								End If
								Do While fileItems.Count < outputItem.Count + 2
									fileItems.Add(String.Empty)
								Loop
							Finally
								If sf IsNot Nothing AndAlso Marshal.IsComObject(sf) Then
									Marshal.ReleaseComObject(sf)
								End If
							End Try

							' The row is added even when the shell lookup threw; cells that could
							' not be read are left empty so the row keeps outputItem.Count + 2 cells.
							result.Add(fileItems)

						Catch ex As Exception
						End Try
					Next

				Catch ex As Exception
				Finally
					If ns IsNot Nothing AndAlso Marshal.IsComObject(ns) Then
						Marshal.ReleaseComObject(ns)
					End If
				End Try
			Catch ex As Exception
			End Try
		Catch ex As Exception
		Finally
			If shellApp IsNot Nothing AndAlso Marshal.IsComObject(shellApp) Then
				Marshal.ReleaseComObject(shellApp)
			End If
		End Try

		Return result
	End Function
End Class
