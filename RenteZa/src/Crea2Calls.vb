' Exposes COM-callable entry points for opening the FrmCad2 shape dialog, rendering shapes to EMF
' files, and running a headless CAD session that callers script one step at a time. Translation
' goes through a shared sTrad object that setAmbiente or forceExternalTrads installs, and trad
' reads it. The dialog methods each build and dispose their own FrmCad2. The cad* methods all
' share the instance field mCad. cadNewcad must run first, and Termina ends the session. Shape
' indexes used by the query methods count dcPolyline elements in project enumeration order.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports TorvoVex
<ComClass(Crea2.ClassId, Crea2.InterfaceId, Crea2.EventsId)> _
Public Partial Class Crea2
    'These  GUIDs provide the COM identity for this class 
    'and its COM interfaces. If you change them, existing 
    'clients will no longer be able to access the class.
    Public Const ClassId As String = "01f6fc68-42d4-46fb-8ec5-a1c88fe2f566"
    Public Const InterfaceId As String = "b23225ed-0d58-458e-8370-1ee33704b69f"
    Public Const EventsId As String = "74e6ea11-ea9d-4f22-9c37-4412cf151126"

    ''' <summary>
    ''' Late-bound environment object kept by setAmbiente; Attiva reads its xPercorso to choose
    ''' dialog paths and otherwise falls back to fixed folders.
    ''' </summary>
    Private sAmbiente As Object
    ''' <summary>
    ''' Shared by every instance, so whichever of setAmbiente or forceExternalTrads ran last decides
    ''' the translations for all of them.
    ''' </summary>
    Private Shared sTrad As Object

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub setRegola(x As Object)
    End Sub

    ''' <summary>
    ''' sAmbiente is assigned first, so it is kept even if the later steps fail. With On Error
    ''' Resume Next, a failing GetObject leaves sTrad at its previous value, and a missing
    ''' VersioneSkin leaves the skin as it was.
    ''' </summary>
    Public Sub setAmbiente(x As Object)

        On Error Resume Next

        sAmbiente = x

        sTrad = x.GetObject("TRAD")
        Skin.setVersion(x.VersioneSkin)
    End Sub

    ''' <summary>
    ''' Replaces the shared translator with a TradWrapper built from the given language and path,
    ''' for all instances at once.
    ''' </summary>
    Public Shared Sub forceExternalTrads(ByVal path As String, ByVal lang As String)
        sTrad = New TradWrapper(lang, path)
    End Sub


    ''' <summary>
    ''' Late-bound call on the shared translator, so setAmbiente or forceExternalTrads must have set
    ''' sTrad first.
    ''' </summary>
    Public Shared Sub dumpLanguage(ByVal path As String, ByVal lang As String)
        sTrad.dumpLanguage(lang, path)
    End Sub

    <DebuggerStepThrough()> _
    Private Shared Function rTrad(ByVal ID As Integer) As String
        On Error Resume Next
        Dim s As String = ""
        If sTrad IsNot Nothing Then
            s = sTrad.item("C" & Format(ID, "00000"))
        End If

        Return s
    End Function

    ''' <summary>
    ''' Maps text to a numeric ID through sDicLang, then to translated text through rTrad. The input
    ''' comes back unchanged when it is Nothing, not in the dictionary, or translates to empty.
    ''' Literal two-character "\n" sequences become real line breaks.
    ''' </summary>
    Public Shared Function trad(ByVal str As String) As String
        If str IsNot Nothing AndAlso sDicLang.ContainsKey(str) Then
            Dim value = rTrad(sDicLang.Item(str))
            If value.Length > 0 Then Return value.Replace("\n", vbNewLine)
        End If

        Return str
    End Function

    ''' <summary>
    ''' sagoma is passed ByVal, so the return value is the same string the caller passed in.
    ''' Exceptions are shown in a message box instead of being raised.
    ''' </summary>
    Public Function eseguiSagoma(ByVal percorso As String, ByVal sagoma As String, ByVal nome As String) As String
        Try
            Using frm As New FrmCad2()
                frm.ShowDialog(nome, sagoma, String.Empty, percorso, percorso, String.Empty, 0, True)
            End Using
        Catch e As Exception
            MsgBox(e.Message)
        End Try

        Return sagoma
    End Function

    ''' <summary>
    ''' Returns sagoma as it stands after the dialog closes, and the caller also sees it through
    ''' ByRef. An error is reported in a message box and the method still returns.
    ''' </summary>
    Public Function show(ByRef cod As String, ByRef sagoma As String, ByRef infoSag As String, percorsoCad As String, percorsoBordi As String, bordi As String, flag As Integer, params As String) As String
        Try
            Using frm As New FrmCad2()
                frm.ShowDialog(cod, sagoma, infoSag, percorsoCad, percorsoBordi, bordi, flag, True)
            End Using

        Catch e As Exception
            MsgBox(e.Message)
        End Try

        Return sagoma
    End Function

    Public Function eseguiTops(ByVal fmain As Object, ByVal file As String) As String
        MsgBox("Not Implemented")
        Return String.Empty
    End Function

    ''' <summary>
    ''' Works on a throwaway CadPanel instead of mCad, so it needs no session. Bit value 2 of flag
    ''' turns the border on: flag 3 shows it and flag 1 hides it. Any exception returns False.
    ''' </summary>
    Public Function creaFile(nomefile As String, cod As String, sagome As String, infosag As String, percorsoCad As String, percorsoBordi As String, bordi As String, flag As Integer, w As Integer, h As Integer, params As String) As Boolean
        Try
            Dim cad As New CadPanel()
            FrmCad2.loadSag(cad, cod, sagome, infosag, percorsoCad, percorsoBordi, bordi, flag, True)
            cad.Painter.showBorder = (flag And 2) <> 0
            Dim er As New dcEmfExport
            ' The export area is the rectangle from (0,0) to (w,h), using the caller's integer
            ' sizes.
            Dim r As Boolean = er.Export(cad, cad.Project, nomefile, New RectangleF(0, 0, w, h))
            cad.Dispose()
            Return r
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When setAmbiente has run, the environment's xPercorso serves as both the shape path and the
    ''' border path. The string s is returned unchanged on both the success and the error path.
    ''' </summary>
    Public Function Attiva(ByVal s As String, ByVal Valori As String, ByVal DES As String, ByVal PX As Integer, ByVal PY As Integer, ByVal PARAM As String) As String
        Try
            Using dlg As New FrmCad2()

                If sAmbiente IsNot Nothing Then
                    dlg.ShowDialog("SAG", s, String.Empty, sAmbiente.xPercorso, sAmbiente.xPercorso, String.Empty, 0, True)
                Else
                    dlg.ShowDialog("SAG", s, String.Empty, "E:\bin", "E:\bin\bordi", String.Empty, 0, True)
                End If
            End Using
            Return s
        Catch ex As Exception
            MessageBox.Show(ex.Message & " " & ex.StackTrace)
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Only the skin step is guarded. Errors from creating or showing the dialog reach the caller.
    ''' Paths come from the Ambiente argument, not from sAmbiente.
    ''' </summary>
    Public Sub Esegui(ByVal Ambiente As Object, ByRef param As String)
        Try
            Skin.setVersion(Ambiente.VersioneSkin)
        Catch ex As Exception
        End Try

        Using dlg As New FrmCad2()
            dlg.ShowDialog("SAG", param, String.Empty, Ambiente.xPercorso, Ambiente.xPercorso, String.Empty, 0, True)
        End Using
    End Sub

    ''' <summary>
    ''' Session panel used by every cad* method. Each of them returns a failure value (False, 0 or
    ''' "") while it is Nothing.
    ''' </summary>
    Private mCad As CadPanel

    ''' <summary>
    ''' Each call starts a new session, and mCad then refers only to the new panel. Clear(True) runs
    ''' on the new project's command engine before the session is used.
    ''' </summary>
    Public Function cadNewcad() As Boolean
        Try
            mCad = New CadPanel()
            mCad.Project.CmdEngine.Clear(True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadAddSagome(ByVal sagoma As String) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If
            ' sostituisce ; con ,
            sagoma = sagoma.Replace(";", ",")

            Return mCad.addESag(sagoma)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' There is no Nothing check here. Without a session the access throws and is caught, so the
    ''' result is False.
    ''' </summary>
    Public Function cadSetFontZoom(zoom As Single) As Boolean
        Try
            mCad.fontZoom = zoom
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadSetFontAngle(value As Single) As Boolean
        Try
            ' Converts degrees to radians: 90 becomes π/2, about 1.5708.
            mCad.fontAngle = value / 180.0 * Math.PI
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    'dist è la distanza normale rispetto alla congiungente i primi 2 punti
    Public Function cadAddQuotaLineare(x1 As Single, y1 As Single, x2 As Single, y2 As Single, dist As Single) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            Dim layer = mCad.Project.getLayerQuote()
            Dim p = New PointF(x1, y1)

            Dim pBase As New PointF(x1, y1)
            Dim p2 As New PointF(x2, y2)

            ' Adds a quarter turn to get the direction normal to the measured segment. With a
            ' segment angle of 0, ang is π/2, so dist 5 moves p from (x1,y1) to (x1, y1+5).
            Dim ang As Single = Geometry.GetAngleOfSegment(pBase, p2) + CSng(Math.PI / 2)

            p.X += dist * Math.Cos(ang)
            p.Y += dist * Math.Sin(ang)

            Dim el = New dcLinearDimension(pBase, p2, p, layer)
            ' Dimensions go straight into the dimension layer's element list rather than through
            ' CmdEngine.
            el.IsAdded = True
            layer.Elements.Add(el)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadAddQuotaRif(x1 As Single, y1 As Single, x2 As Single, y2 As Single, testo As String) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            Dim layer = mCad.Project.getLayerQuote()
            Dim p As New PointF(x1, y1)
            Dim p2 As New PointF(x2, y2)

            ' Reference dimension from (x1,y1) to (x2,y2) carrying the caller's text, placed on
            ' the same dimension layer as the linear ones.
            Dim el = New dcReferenceDimension(p, p2, testo, layer)
            el.IsAdded = True
            layer.Elements.Add(el)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadVerticalMirror() As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            ' The two points only fix the axis direction: this mirrors everything across the X
            ' axis through the origin. The 1000 length has no effect on the axis.
            Return mCad.Project.CmdEngine.mirrorAll(New PointF(0, 0), New PointF(1000, 0))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadHorizontalMirror() As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            ' Axis through (0,0) and (0,1000), which is the Y axis through the origin.
            Return mCad.Project.CmdEngine.mirrorAll(New PointF(0, 0), New PointF(0, 1000))

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function cadTranslateAll(dx As Single, dy As Single) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            ' Shifts every element by the vector (dx, dy) and returns the engine's result.
            Return mCad.Project.CmdEngine.MoveAll(New PointF(dx, dy))

        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function cadExportDxf(filename As String) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If

            Dim er As New dcDxfImpExp
            ' Writes the session project to filename, using the DXF document the panel creates.
            Return er.Export(filename, mCad.Project, mCad.CreateDxfDocument())

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts dcPolyline elements in enumeration order. These are the shapes addressed by index in
    ''' the methods below, starting at 0. Returns -1 on error.
    ''' </summary>
    Public Function cadGetNumSag() As Integer
        Try
            If mCad Is Nothing Then
                Return 0
            End If
            Dim en = mCad.Project.GetEnumeraror()
            Dim n As Integer = 0
            While en.Read(True, True, True, True)
                If TypeOf en.Current Is dcPolyline Then
                    n += 1
                End If
            End While
            Return n
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts the points of the index-th polyline whose type is Arc. An index past the last
    ''' polyline gives 0.
    ''' </summary>
    Public Function cadGetArcNumOfSag(index As Integer) As Integer
        Try
            If mCad Is Nothing Then
                Return 0
            End If
            Dim en = mCad.Project.GetEnumeraror()
            Dim n As Integer = 0

            While en.Read(True, True, True, True)
                If TypeOf en.Current Is dcPolyline Then
                    If index = n Then
                        Dim pl As dcPolyline = CType(en.Current, dcPolyline)
                        Dim nArchi As Integer = 0
                        ' conteggio degli archi
                        For i As Integer = 0 To pl.PointsCount - 1
                            If pl.PointType(i) = PointTypes.Arc Then
                                nArchi += 1
                            End If

                        Next
                        Return nArchi
                    End If
                    n += 1
                End If
            End While
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function


    Public Function cadGetArcOfSag(index As Integer, indexArc As Integer) As String
        Try
            If mCad Is Nothing Then
                Return ""
            End If
            Dim en = mCad.Project.GetEnumeraror()
            Dim n As Integer = 0
            While en.Read(True, True, True, True)
                If TypeOf en.Current Is dcPolyline Then
                    If index = n Then
                        Dim pl As dcPolyline = CType(en.Current, dcPolyline)
                        Dim nArchi As Integer = 0

                        ' conteggio degli archi
                        For i As Integer = 0 To pl.PointsCount - 1
                            If pl.PointType(i) = PointTypes.Arc Then
                                ' Stops at the indexArc-th arc. The inner "" is reached only when
                                ' nArchi has already passed indexArc, which happens when indexArc
                                ' is negative, for example -1 at the first arc.
                                If nArchi >= indexArc Then
                                    If nArchi = indexArc Then
                                        ' The arc point sits between its neighbours, with
                                        ' wrap-around: in a 4-point polyline, an arc at i=3 uses
                                        ' points 2 and 0, and an arc at i=0 uses points 3 and 1.
                                        Dim i1 As Integer = IIf(i = 0, pl.PointsCount - 1, i - 1)
                                        Dim i2 As Integer = (i + 1) Mod pl.PointsCount
                                        Dim arco As Arc = New Arc(pl.Point(i1), pl.Point(i), pl.Point(i2))
                                        ' Seven semicolon-separated fields with three decimals,
                                        ' formatted with sEnUs: centre X, centre Y, radius, start
                                        ' X, start Y, end X, end Y.
                                        Return String.Format("{0};{1};{2};{3};{4};{5};{6}", arco.Center.X.ToString("0.000", sEnUs), arco.Center.Y.ToString("0.000", sEnUs), arco.Radius.ToString("0.000", sEnUs), pl.Point(i1).X.ToString("0.000", sEnUs), pl.Point(i1).Y.ToString("0.000", sEnUs), pl.Point(i2).X.ToString("0.000", sEnUs), pl.Point(i2).Y.ToString("0.000", sEnUs))
                                    End If
                                    Return ""
                                End If
                                nArchi += 1
                            End If
                        Next
                        ' Reached when the polyline has fewer arcs than indexArc+1.
                        Return ""
                    End If
                    n += 1
                End If
            End While
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function cadGetSagBounds(index As Integer) As String
        Try
            If mCad Is Nothing Then
                Return ""
            End If
            Dim en = mCad.Project.GetEnumeraror()
            Dim n As Integer = 0
            While en.Read(True, True, True, True)
                If TypeOf en.Current Is dcPolyline Then
                    If index = n Then
                        Dim pl As dcPolyline = CType(en.Current, dcPolyline)
                        Dim rect As RectangleF = pl.GetBounds()
                        ' Four fields in the order left;top;right;bottom, each with three
                        ' decimals.
                        Return String.Format("{0};{1};{2};{3}", rect.X.ToString("0.000", sEnUs), rect.Y.ToString("0.000", sEnUs), rect.Right.ToString("0.000", sEnUs), rect.Bottom.ToString("0.000", sEnUs))
                    End If
                    n += 1
                End If
            End While
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function cadGetSagIsNeg(index As Integer) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If
            Dim en = mCad.Project.GetEnumeraror()
            Dim n As Integer = 0
            While en.Read(True, True, True, True)
                If TypeOf en.Current Is dcPolyline Then
                    If index = n Then
                        Dim pl As dcPolyline = CType(en.Current, dcPolyline)
                        ' Returns the polyline's IsForo flag. An index past the last polyline
                        ' gives False, the same value as a session that does not exist.
                        Return pl.IsForo
                    End If
                    n += 1
                End If
            End While
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadShowArcMeasure(value As Boolean) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If
            ' The flag is passed straight to the panel, and True only means the call did not
            ' throw.
            mCad.setShowArcMeasure(value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function cadExportJpg(filename As String, w As Integer, h As Integer, backcolor As Integer) As Boolean
        Try
            If mCad Is Nothing Then
                Return False
            End If
            ' Width, height and the integer back colour pass straight to the panel's saveImage,
            ' whose result is returned.
            Return mCad.saveImage(filename, w, h, backcolor)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Disposes the session and clears mCad, so cad* calls fail until cadNewcad runs again. Errors
    ''' during disposal are swallowed.
    ''' </summary>
    Public Sub Termina()
        Try
            If mCad IsNot Nothing Then
                mCad.Dispose()
                mCad = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
