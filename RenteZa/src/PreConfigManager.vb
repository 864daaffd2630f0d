' Manages preset script files with the ".cpre" extension in a "Lavs" folder under the current
' directory. It lists folders and files for browsing, caching the last listing, writes a preset
' together with a preview image, and deletes presets. export and delete both clear the cache, so
' the next listing reflects the change.
Imports System

Public Class PreConfigManager

    '
    Private mPercorso As String
    ''' <summary>
    ''' The last listing and the directory it was built for; a list call for the same directory
    ''' returns this cached copy.
    ''' </summary>
    Private mLastList As New List(Of dcScriptExplorerItem)
    Private mLastListDir As String = String.Empty

    ''' <summary>
    ''' Size in which export draws the preview image of a preset.
    ''' </summary>
    Public Shared ReadOnly PREVIEW_SIZE As RectangleF = New RectangleF(0, 0, 120, 80)
    Public Function GetScriptDir() As String
        ' Result is the current directory, then the subfolder given to the constructor if it is
        ' not empty, then "Lavs". A failed folder creation is passed to dcExceptionManager and the
        ' path is still returned.
        Dim path As String = CurDir()
        If mPercorso.Length > 0 Then
            path = System.IO.Path.Combine(path, mPercorso)
        End If
        path = System.IO.Path.Combine(path, "Lavs")
        Try
            If Not (IO.Directory.Exists(path)) Then
                IO.Directory.CreateDirectory(path)
            End If
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        Return path
    End Function
    Public Sub New(ByVal percorso As String)
        mPercorso = percorso
    End Sub
    '
    Public Function list(ByVal dirpath As String) As dcScriptExplorerItem()
        '
        If dirpath.Length = 0 Then
            ' An empty path means the script folder, so an empty string never reaches the cache.
            dirpath = GetScriptDir()
        End If
        '
        If mLastListDir.Equals(dirpath) Then
            ' The comparison is exact and case-sensitive, so the same folder written another way
            ' builds a new listing.
            Return mLastList.ToArray
        End If
        mLastListDir = dirpath
        '
        ' ricostruisco l'elenco
        '
        Dim filter As String = "*.cpre"
        Dim files_name() As String = IO.Directory.GetFiles(dirpath, filter)                     'return full path
        Dim files_dir() As String = IO.Directory.GetDirectories(dirpath)                        ' return full
        mLastList.Clear()
        Array.Sort(files_name)
        Array.Sort(files_dir)
        '
        ' aggiungo la directory 
        '
        If Not dirpath.Equals(GetScriptDir()) Then
            Dim parentPath As String = IO.Path.GetDirectoryName(dirpath)
            ' Skips a parent that is a drive root: "C:\" has three characters, so inside "C:\foo"
            ' no parent entry is added.
            If parentPath.Length > 3 Then
                mLastList.Add(New dcScriptExplorerItem(parentPath, True, True))
            End If
        End If
        '
        ' aggiungo le  cartelle
        For i As Integer = 0 To files_dir.Length - 1
            ' The order is parent entry, then sorted folders, then sorted preset files; the two
            ' flags are (True, True) for the parent, (True, False) for folders and (False, False)
            ' for files.
            mLastList.Add(New dcScriptExplorerItem(files_dir(i), True, False))
        Next
        For i As Integer = 0 To files_name.Length - 1
            mLastList.Add(New dcScriptExplorerItem(files_name(i), False, False))
        Next
        Return mLastList.ToArray
    End Function
    Public Function export(ByVal filename As String, ByVal cad As CadPanel, ByVal prj As dcDocument) As Boolean
        Dim exp As New dcScriptExp
        Dim resp As Boolean = False
        ' Errors from writing or exporting are not caught here and reach the caller, so True is
        ' returned only when both files are written.
        Dim txt As String = exp.Export(prj, True)
        If IO.File.Exists(filename) Then
            IO.File.Delete(filename)
        End If
        IO.File.WriteAllText(filename, txt)
        ' The script object is used only to work out its image file name, so the preview is
        ' replaced alongside the text.
        Dim script As New dcScript(filename)
        If IO.File.Exists(script.ImageFileName) Then
            IO.File.Delete(script.ImageFileName)
        End If
        Dim e As New dcEmfExport
        e.Export(cad, prj, script.ImageFileName, PREVIEW_SIZE)

        ' Clears the cache so that the next listing includes the new file.
        invalidate()
        resp = True
        Return resp
    End Function
    Public Function delete(ByVal item As dcScriptExplorerItem) As Boolean
        Try
            ' Removes both the script and its preview image; any failure returns False and leaves
            ' the cache as it was.
            If IO.File.Exists(item.script.Filename) Then
                IO.File.Delete(item.script.Filename)
            End If
            If IO.File.Exists(item.script.ImageFileName) Then
                IO.File.Delete(item.script.ImageFileName)
            End If
            invalidate()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '
    ' invalida l'ultima lista letta
    '
    Public Sub invalidate()
        ' An empty directory never matches a request, because list replaces an empty path before
        ' comparing, so the next call always rebuilds.
        mLastListDir = String.Empty
        mLastList.Clear()
    End Sub

End Class
