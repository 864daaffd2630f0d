' Wraps the native dausupport.dll polygon engine so callers can union or subtract two PointF
' polygons and get back a list of result polylines; a separate helper shortens absolute file
' paths. Union and Subtract both run doBool, which follows a fixed native sequence: drBoolInit,
' drCreaPLinea for each input, drBoolAggiungiPLinea with a flag per polygon, drBoolEsegui, reading
' back every result area and polyline, and drBoolClear in Finally. The drBool calls pass no
' handle, so their working state is held inside the library between calls, and that order must be
' kept within one run. The remaining cl and dr declarations expose other entry points of the same
' library.
Imports System.Drawing
Imports System.Runtime.InteropServices

Imports System.IO
Public Class GeometryApi

    ''' <summary>
    ''' The cl declarations exchange native handles as Integer values, and point data goes in as a
    ''' ByRef to the first element.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="clCreaPArea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clCreaPArea() As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clCancellaPArea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Sub clCancellaPArea(ByRef res As Integer)
    End Sub

    <DllImport("dausupport.dll", EntryPoint:="clCreaPLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clCreaPLinea(cnt As Integer, ByRef v As Single) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clAggiungePLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clAggiungePLinea(p As Integer, line As Integer, Direzione As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clAggiungePArea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clAggiungePArea(pa As Integer, p As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clUnione", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clUnione(a As Integer, b As Integer, ByRef er As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clDifferenza", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clDifferenza(a As Integer, b As Integer, ByRef er As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clIntersezione", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clIntersezione(a As Integer, b As Integer, ByRef er As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clXor", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clXor(a As Integer, b As Integer, ByRef er As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clGetnrPArea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetnrPArea(PA As Object) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clGetPArea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetPArea(PA As Integer, id As Integer) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="clGetnrPLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetnrPLinea(PA As Integer) As Integer
    End Function
    <DllImport("dausupport.dll", EntryPoint:="clGetPLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetPLinea(curpa As Integer, id As Integer) As Integer
    End Function
    <DllImport("dausupport.dll", EntryPoint:="clGetnPunti", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetnPunti(Linea As Integer, ByRef flag As Integer) As Integer
    End Function
    ''' <summary>
    ''' Binds the same native entry point as clGetnPunti, but passes flag by value instead of by
    ''' reference.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="clGetnPunti", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetnPunti2(Linea As Integer, flag As Integer) As Integer
    End Function
    <DllImport("dausupport.dll", EntryPoint:="clGetPunti", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function clGetPunti(Linea As Integer, ByRef v As Single) As Integer
    End Function

    ''' <summary>
    ''' A PointF argument passed ByRef from an array element gives the native side the address of
    ''' that element, so it reads np consecutive points from the array's storage.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="drOffsetVettore", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drOffsetVettore(np As Integer, ByRef p As System.Drawing.PointF, offval As Single) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="drBoolClear", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Sub drBoolClear()
    End Sub
    <DllImport("dausupport.dll", EntryPoint:="drBoolInit", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Sub drBoolInit()
    End Sub
    ''' <summary>
    ''' doBool passes 1 or 0 as posNeg for each polyline it adds.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="drBoolAggiungiPLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Sub drBoolAggiungiPLinea(Linea As Integer, posNeg As Integer)
    End Sub
    <DllImport("dausupport.dll", EntryPoint:="drBoolEsegui", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drBoolEsegui(offset As Single) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="drCreaPLinea", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drCreaPLinea(cnt As Integer, ByRef vv As System.Drawing.PointF) As Integer
    End Function

    <DllImport("dausupport.dll", EntryPoint:="drGetNPlines", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drGetNPlines(idArea As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns the point count of polyline idPli in result area idArea. It also fills the four
    ''' ByRef Singles, which doBool discards.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="drGetNPunti", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drGetNPunti(idArea As Integer, idPli As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Integer
    End Function
    ''' <summary>
    ''' Writes into vv and the elements after it, so the target array must already be sized to the
    ''' count from drGetNPunti.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="drGetPunti", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function drGetPunti(idArea As Integer, idPli As Integer, ByRef vv As System.Drawing.PointF) As Integer
    End Function

    ''' <summary>
    ''' In doBool, poly is added with flag 1 and PolyToSub with flag 0. PosNeg is replaced by a new
    ''' list with one entry for each returned polyline.
    ''' </summary>
    Public Shared Function Subtract(ByVal poly As System.Drawing.PointF(), ByVal PolyToSub As System.Drawing.PointF(), ByRef PosNeg As List(Of Integer)) As List(Of PointF())

        Return doBool(poly, PolyToSub, True, PosNeg)
    End Function
    ''' <summary>
    ''' Turns an absolute path under currentdir into a relative path with backslashes. Empty paths,
    ''' relative paths and paths not starting with currentdir come back unchanged, and the
    ''' StartsWith test is case-sensitive.
    ''' </summary>
    Public Shared Function getRelativePath(absolutepath As String, currentdir As String) As String


        If absolutepath.Length = 0 Then Return absolutepath
        ' GetFullPath returns a fully qualified, normalized path unchanged, so equality means
        ' absolutepath is already absolute.
        If Path.GetFullPath(absolutepath) = absolutepath Then

            If absolutepath.StartsWith(currentdir) Then
                Dim BaseUri As New System.Uri(absolutepath)

                Dim ReferralUri As System.Uri = New System.Uri(currentdir)
                Dim RelativeUri As System.Uri = ReferralUri.MakeRelativeUri(BaseUri)
                ' Without a trailing separator the relative URI is taken against currentdir as a
                ' file, so its last folder reappears, and ".." steps back over it. For example,
                ' currentdir C:\a\b and C:\a\b\c.txt give ..\b\c.txt; C:\a\b\ gives c.txt.
                Dim relatpath As String = Uri.UnescapeDataString(RelativeUri.ToString)
                If Not ReferralUri.AbsolutePath.EndsWith("/") Then relatpath = Path.Combine("..", relatpath)
                ' Uri paths use '/', so the separators are converted to '\'.
                relatpath = relatpath.Replace("/", "\")

                Return relatpath
            End If
        End If
        Return absolutepath
    End Function
    ''' <summary>
    ''' Shared engine for Union and Subtract; polyisneg decides whether the first polygon gets flag
    ''' 1. If anything fails, including an empty input array whose element 0 cannot be read, it
    ''' reports the exception and returns Nothing.
    ''' </summary>
    Private Shared Function doBool(ByVal poly As System.Drawing.PointF(), ByVal poly2 As System.Drawing.PointF(), polyisneg As Boolean, ByRef PosNeg As List(Of Integer)) As List(Of PointF())
        Dim numPoints As Integer
        Dim res As List(Of PointF())
        Try
            drBoolInit()
            res = New List(Of PointF())()
            PosNeg = New List(Of Integer)()

            ' Passing poly(0) ByRef hands the native side the first element, from which it reads
            ' Length points.
            Dim nia As Integer = drCreaPLinea(poly.Length, poly(0))
            Dim nib As Integer = drCreaPLinea(poly2.Length, poly2(0))
            If polyisneg Then
                drBoolAggiungiPLinea(nia, 1)
                drBoolAggiungiPLinea(nib, 0)
            Else
                drBoolAggiungiPLinea(nia, 0)
                drBoolAggiungiPLinea(nib, 0)
            End If

            ' Runs the operation with tolerance 0.0001 and receives the number of result areas.
            Dim cnt As Integer = drBoolEsegui(0.0001F)

            If cnt <> 0 Then
                For i As Integer = 0 To cnt - 1
                    ' The For bound drGetNPlines(i) is evaluated once per area.
                    For j As Integer = 0 To drGetNPlines(i) - 1
                        Dim idl As Integer = j
                        Dim x1 As Single = 0.0F
                        Dim y1 As Single = 0.0F
                        Dim x2 As Single = 0.0F
                        Dim y2 As Single = 0.0F
                        numPoints = drGetNPunti(i, idl, x1, y1, x2, y2)
                        ' Polylines with two or fewer points are skipped and get no PosNeg entry,
                        ' which keeps res and PosNeg index-aligned.
                        If numPoints > 2 Then
                            ' The array is created first because drGetPunti writes numPoints
                            ' points starting at b(0).
                            Dim b As PointF() = CType(Array.CreateInstance(GetType(PointF), numPoints), PointF())

                            drGetPunti(i, j, b(0))

                            res.Add(b)
                            ' The first polyline of each area is tagged -1 and later ones 1.
                            If j > 0 Then
                                PosNeg.Add(1)
                            Else
                                PosNeg.Add(-1)
                            End If
                        End If
                    Next
                Next

            End If

            Return res
        Catch exx As Exception
            Call dcExceptionManager.Manage(exx)
            Return Nothing
        Finally
            ' Runs on both success and failure, so the native state is reset before the next
            ' doBool call.
            drBoolClear()
        End Try
    End Function

    Public Shared Function Union(ByVal poly As System.Drawing.PointF(), ByVal Poly2 As System.Drawing.PointF(), ByRef PosNeg As List(Of Integer)) As List(Of PointF())

        Return doBool(poly, Poly2, False, PosNeg)
    End Function
End Class
