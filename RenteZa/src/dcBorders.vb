' Keeps a catalogue of border entries read either from tab-separated text or from the .jpg files
' in a folder. Each entry has a key, a description, a colour and an optional image, which becomes
' aspect-preserving thumbnails on first access. dcBorderManager.load rebuilds both the ordered
' list and the key dictionary. getBorder hands out entries and records each distinct one in a used
' collection, which clearUsed and every load reset. Keys are matched in upper case.
Imports TorvoVex
Imports System.Drawing.Drawing2D

Public Class dcBorderItem
    Public Property key As String
    Public Property color As Drawing.Color
    Public Property des As String
    Private mIcon As Bitmap
    Private mPrevIcon As Bitmap
    Private mBmpfilename As String
    Public Const IMG_SIZE As Integer = 48

    Public Sub New(key As String, color As Color, des As String, bmpfilename As String)
        Me.key = key
        mBmpfilename = bmpfilename
        Me.des = des
        Me.color = color
    End Sub

    ReadOnly Property icon As Bitmap
        Get
            createBitmap()
            Return mIcon
        End Get
    End Property

    ReadOnly Property previcon As Bitmap
        Get
            createBitmap()
            Return mPrevIcon
        End Get
    End Property

    ''' <summary>
    ''' The image is loaded only while mIcon is still Nothing. Any failure is swallowed and leaves
    ''' both icons Nothing, so every later access tries the load again. An empty or Nothing file
    ''' name never loads, and both properties then return Nothing.
    ''' </summary>
    Private Sub createBitmap()
        If (mIcon Is Nothing AndAlso mBmpfilename IsNot Nothing AndAlso mBmpfilename.Length > 0) Then
            Try
                Dim src As Bitmap = Bitmap.FromFile(mBmpfilename)
                mIcon = createThumbnail(src, IMG_SIZE, IMG_SIZE, True)
                mPrevIcon = createThumbnail(src, PreConfigManager.PREVIEW_SIZE.Width, PreConfigManager.PREVIEW_SIZE.Height, True)
                src.Dispose()

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Scales src by the smaller of the width and height ratios so the whole image fits, then
    ''' centres it; the uncovered margin keeps the new bitmap's transparent pixels. For a 200x100
    ''' source into 48x48, the ratios are 0.24 and 0.48, so 0.24 is used and the image is drawn at
    ''' 48x24 at (0, 12).
    ''' </summary>
    Private Shared Function createThumbnail(ByVal src As Bitmap, ByVal w As Integer, ByVal h As Integer, ByVal mask As Boolean) As Bitmap
        Dim dst As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(dst)
        g.CompositingQuality = CompositingQuality.HighQuality
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        Dim ratio As Single = w / src.Width
        Dim rH As Single = h / src.Height

        If ratio > rH Then
            ratio = rH
        End If

        Dim rectDst As New Rectangle
        Dim rectSrc As New Rectangle(0, 0, src.Width, src.Height)
        rectDst.X = (w - src.Width * ratio) * 0.5
        rectDst.Y = (h - src.Height * ratio) * 0.5
        rectDst.Width = src.Width * ratio
        rectDst.Height = src.Height * ratio

        g.DrawImage(src, rectDst, rectSrc, GraphicsUnit.Pixel)
        g.Dispose()
        Return dst
    End Function

End Class

Public Class dcBorderManager
    Private mListUsed As New List(Of dcBorderItem)
    Private mDicUsed As New Dictionary(Of String, dcBorderItem)
    Private mDicBorders As New Dictionary(Of String, dcBorderItem)
    Private mListBorders As New List(Of dcBorderItem)

    Private tempBalckBorder As New dcBorderItem("BLACK", Color.Black, "Black border", Nothing)

    Public Sub clearUsed()
        mListUsed.Clear()
        mDicUsed.Clear()
    End Sub

    ''' <summary>
    ''' Each .jpg becomes one line of key, full path, red ARGB and file name. The full path
    ''' therefore becomes the description, and load recombines the file name with path. An exception
    ''' while reading the folder is swallowed before load runs, which leaves the previous catalogue
    ''' in place.
    ''' </summary>
    Public Sub loadPath(path As String)
        Try
            Dim bordes() As String = System.IO.Directory.GetFiles(path, "*.jpg")
            Array.Sort(bordes)
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 0 To bordes.Length - 1
                Dim key As String = IO.Path.GetFileNameWithoutExtension(bordes(i)).Trim.ToUpper()
                sb.Append(key)
                sb.Append(vbTab)
                sb.Append(bordes(i))
                sb.Append(vbTab)
                sb.Append(Color.Red.ToArgb)
                sb.Append(vbTab)
                sb.AppendLine(IO.Path.GetFileName(bordes(i)))
            Next
            load(path, sb.ToString())
        Catch ex As Exception

        End Try
    End Sub

    Public Sub load(path As String, txt As String)
        clearUsed()
        mDicBorders.Clear()
        mListBorders.Clear()
        ' Removing LF and then splitting on CR accepts both CRLF and CR line breaks.
        Dim lines() As String = txt.Replace(vbLf, "").Split(vbCr)


        ' An empty placeholder always heads list(). Its empty key is never added to the
        ' dictionary, so getBorder cannot return it.
        mListBorders.Add(New dcBorderItem("", Color.Transparent, "", ""))
        For i As Integer = 0 To lines.Length - 1
            Dim line As String = lines(i).Trim()
            If (line.Length > 0) Then
                Dim values() As String = line.Split(vbTab)
                If (values.Length > 1) Then
                    Dim key As String = getValue(values, 0).Trim().ToUpper()
                    Dim desc As String = getValue(values, 1).Trim()
                    Dim rgb As String = getValue(values, 2)
                    Dim bmpfilename As String = getValue(values, 3)
                    ' When a key repeats, only its first line is kept.
                    If (Not mDicBorders.ContainsKey(key)) Then
                        Dim col As Integer = Color.Magenta.ToArgb()
                        ' TryParse writes zero into col when it fails, so the magenta fallback has
                        ' to be assigned again.
                        If Not Integer.TryParse(rgb, col) Then col = Color.Magenta.ToArgb()
                        If (bmpfilename.Length > 0) Then
                            bmpfilename = IO.Path.Combine(path, bmpfilename)
                        End If
                        Dim newBorder As New dcBorderItem(key, Color.FromArgb(col), desc, bmpfilename)
                        mDicBorders.Add(key, newBorder)
                        mListBorders.Add(newBorder)
                    End If
                End If
            End If
        Next
    End Sub

    Public Function list() As dcBorderItem()
        Return mListBorders.ToArray()
    End Function

    Private Shared Function getValue(values() As String, index As Integer) As String
        If (index >= 0 AndAlso values.Length > index) Then
            Return values(index)
        End If
        Return String.Empty
    End Function

    Public Function getUsed() As dcBorderItem()
        Return mListUsed.ToArray()
    End Function

    ''' <summary>
    ''' The key is uppercased but not trimmed before lookup. The first request for a known key adds
    ''' it to mDicUsed and mListUsed, so getUsed lists each border once, in order of first request.
    ''' Unknown, empty or Nothing keys return Nothing and record nothing.
    ''' </summary>
    Public Function getBorder(key As String) As dcBorderItem
        If (key Is Nothing OrElse key.Length = 0) Then
            Return Nothing
        Else
            key = key.ToUpper()
            If (mDicUsed.ContainsKey(key)) Then
                Return mDicUsed(key)
            ElseIf (mDicBorders.ContainsKey(key)) Then
                Dim returnBorder As dcBorderItem = mDicBorders(key)
                mDicUsed.Add(key, returnBorder)
                mListUsed.Add(returnBorder)
                Return returnBorder
            Else
                Return Nothing
            End If
        End If
    End Function
End Class
