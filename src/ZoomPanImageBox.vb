''' <summary>
''' PictureBox, die Zoom/Pan der Origibnalseite unterstützt und die Berechnung 
''' der Anzeigegröße gemäß des Scaling der eigentlichen Anwendung vornimmt
''' </summary>
Public Class ZoomPanImageBox : Inherits PictureBox
    ' Bitmap zum Anzeigen
    Private _previewBitmap As Bitmap = Nothing

    ' Zoom- und Pan-Variablen
    Private _zoomFactor As Double = 1.0
    ''' <summary>
    ''' The ZoomFactor setter clamps zoom to 0.2 to 8.0, while ResetZoom writes 1.0 to the field
    ''' directly.
    ''' </summary>
    Private Const zoomMin As Double = 0.2
    Private Const zoomMax As Double = 8.0
    ''' <summary>
    ''' Pan offset is in control pixels and is added after the zoomed image is centred on the fitted
    ''' rectangle.
    ''' </summary>
    Private _panOffset As Point = New Point(0, 0)
    Private _isPanning As Boolean = False
    ''' <summary>
    ''' Mouse position and offset are captured on left press, so each drag step is measured from
    ''' these values rather than added up per event.
    ''' </summary>
    Private _panStart As Point
    Private _panStartOffset As Point

    ' EnableBuiltInPan-Eigenschaft
    Public Property EnableBuiltInPan As Boolean = True

    Private _ctxMenu As ContextMenuStrip
    Private _miZoomIn As ToolStripMenuItem
    Private _miZoomOut As ToolStripMenuItem
    Private _miZoomReset As ToolStripMenuItem
    Private _miZoomFit As ToolStripMenuItem


    Public Event DrawOverlay As EventHandler(Of ZoomPanDrawEventArgs)

    ''' <summary> (Lesen/Schreiben) Aktuelles Vorschau-Bitmap - Einstellen ruft einen Zoom-Reset und einen Repaint auf. </summary>
    Public Property PreviewBitmap As Bitmap
        Get
            Return _previewBitmap
        End Get
        Set(value As Bitmap)
            ' The previous bitmap is disposed here, so the control owns any bitmap assigned to it
            ' and callers must not use the old one afterwards.
            If _previewBitmap IsNot Nothing Then _previewBitmap.Dispose()
            _previewBitmap = value
            ' Every new page starts at zoom 1.0 with no pan.
            ResetZoom()
            Invalidate()
        End Set
    End Property

    ''' <summary> Gibt mit dem Steuerelement auch das Vorschau-Bitmap frei, das es besitzt. </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _previewBitmap IsNot Nothing Then _previewBitmap.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary> (Lesen/Schreiben) Zoomfaktor; geklemmt; ruft ein Neuzeichnen der PictureBox auf. </summary>
    Public Property ZoomFactor As Double
        Get
            Return _zoomFactor
        End Get
        Set(value As Double)
            ' Clamp example: 10 becomes 8.0 and 0.1 becomes 0.2.
            _zoomFactor = Math.Max(zoomMin, Math.Min(zoomMax, value))
            Invalidate()
        End Set
    End Property

    ''' <summary> (Lesen/Schreiben) Aktueller Pan-Offset (x,y) in Pixeln; ruft ein Neuzeichnen auf. </summary>
    Public Property PanOffset As Point
        Get
            Return _panOffset
        End Get
        Set(value As Point)
            _panOffset = value
            Invalidate()
        End Set
    End Property

    ' Konstruktor

    ''' <summary> Baut eine ZoomPanImageBox auf; stellt Double-Buffering, Normalgröße und Tastaturfokus ein. </summary>
    Public Sub New()
        ' Double buffering avoids flicker from the repeated Invalidate calls during drag and zoom.
        DoubleBuffered = True
        ' Normal size mode, because OnPaint draws the scaled image itself.
        SizeMode = PictureBoxSizeMode.Normal
        TabStop = True
        BuildContextMenu()
    End Sub


    ' Context-Menü 

    ' Baut das Rechtsklick-Kontextmenü und hängt seine Handler an

    Private Sub BuildContextMenu()
        _ctxMenu = New ContextMenuStrip

        _miZoomIn = New ToolStripMenuItem("🔍 Vergrößern")
        _miZoomOut = New ToolStripMenuItem("🔎 Verkleinern")
        _miZoomReset = New ToolStripMenuItem("↺ Zoom zurücksetzen")
        _miZoomFit = New ToolStripMenuItem("⬚ Auf Fenster einpassen")

        AddHandler _miZoomIn.Click, AddressOf ContextZoomIn_Click
        AddHandler _miZoomOut.Click, AddressOf ContextZoomOut_Click
        AddHandler _miZoomReset.Click, AddressOf ContextZoomReset_Click
        AddHandler _miZoomFit.Click, AddressOf ContextZoomFit_Click

        _ctxMenu.Items.Add(_miZoomIn)
        _ctxMenu.Items.Add(_miZoomOut)
        _ctxMenu.Items.Add(New ToolStripSeparator())
        _ctxMenu.Items.Add(_miZoomReset)
        _ctxMenu.Items.Add(_miZoomFit)

        ' Assigned to the inherited ContextMenuStrip, so a right click opens it without any mouse
        ' handling of our own.
        ContextMenuStrip = _ctxMenu
    End Sub

    ''' <summary> Setzt den Zoom zurück, sodass das Bild in das Steuerelement passt. </summary>
    Public Sub FitToControl()
        ResetZoom()
    End Sub

    ' Kontextmenü-Klick-Handler 

    Private Sub ContextZoomIn_Click(sender As Object, e As EventArgs)
        ' The menu steps by 1.25, so from 1.0 zooming in gives 1.25 and zooming out gives 0.8.
        ApplyZoom(ZoomFactor * 1.25)
    End Sub

    Private Sub ContextZoomOut_Click(sender As Object, e As EventArgs)
        ApplyZoom(ZoomFactor / 1.25)
    End Sub

    Private Sub ContextZoomReset_Click(sender As Object, e As EventArgs)
        ResetZoom()
    End Sub

    Private Sub ContextZoomFit_Click(sender As Object, e As EventArgs)
        FitToControl()
    End Sub

    ' Dynamische Variable/Funktionen 

    ''' <summary> Legt ein neues Zoom-Niveau mit Klammern an und zeichnet neu, wenn ein gültiger Bitmap-Preview existiert. </summary>
    Public Sub ApplyZoom(newZoom As Double)
        ' Without a bitmap the zoom stays unchanged, so the wheel and the menu do nothing on an
        ' empty preview.
        If Me._previewBitmap Is Nothing Then Return
        ZoomFactor = newZoom
    End Sub

    '''<summary> Setzt die Anzeige auf Standard: Zoomfaktor = 1,0; Verschiebung = (0,0). </summary>
    Public Sub ResetZoom()
        ' The fields are written directly, so clamping is bypassed and only one repaint follows.
        _zoomFactor = 1.0
        _panOffset = New Point(0, 0)
        Invalidate()
    End Sub
    ''' <summary> Liefert das Rechteck, in dem das aktuelle Bild unter Berücksichtigung von Zoom und Pan angezeigt wird.
    ''' Wird von anderen Funktionen für die Zuordnung von Zoom/Pan/Zellen verwendet.
    ''' </summary>
    ''' <returns>Anzeigerechteck des Bildes (leer, wenn kein Bild vorhanden).</returns>
    Public Function GetCurrentImageDisplayRectangle() As Rectangle
        If _previewBitmap Is Nothing Then Return Rectangle.Empty
        Return ZoomPanHelpers.GetZoomedImageDisplayRectangle(Me, _previewBitmap, _zoomFactor, _panOffset)
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' Taking focus on hover lets wheel events reach this control without a click first.
        Focus()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' The wheel steps by 1.1, finer than the menu; a Delta of 0 changes nothing.
        If e.Delta > 0 Then
            ApplyZoom(_zoomFactor * 1.1)
        ElseIf e.Delta < 0 Then
            ApplyZoom(_zoomFactor / 1.1)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Only a left press starts panning, which leaves the right button free for the context
        ' menu.
        If EnableBuiltInPan AndAlso Me._previewBitmap IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
            _isPanning = True
            _panStart = e.Location
            _panStartOffset = Me._panOffset
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If EnableBuiltInPan AndAlso _isPanning Then
            Dim deltaX As Integer = e.X - _panStart.X
            Dim deltaY As Integer = e.Y - _panStart.Y
            ' Offset is the start offset plus the total drag distance; for example, start (10,0)
            ' dragged 30 to the right gives (40,0).
            _panOffset = New Point(_panStartOffset.X + deltaX, _panStartOffset.Y + deltaY)
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If EnableBuiltInPan AndAlso e.Button = MouseButtons.Left Then
            _isPanning = False
        End If
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        ' Clearing first removes the previous frame, because the image may not cover the whole
        ' client area.
        pe.Graphics.Clear(Me.BackColor)
        If Me._previewBitmap Is Nothing Then
            MyBase.OnPaint(pe)
            Return
        End If
        Dim imageRect As Rectangle = GetCurrentImageDisplayRectangle()
        pe.Graphics.DrawImage(Me._previewBitmap, imageRect)
        ' Overlay handlers draw after the image on the same Graphics and receive the display
        ' rectangle and source size for coordinate conversion.
        RaiseEvent DrawOverlay(Me, New ZoomPanDrawEventArgs(pe.Graphics, imageRect, Me._previewBitmap.Size))
    End Sub


End Class

''' <summary>
''' Graphics is only valid while the paint call that raised the event is running.
''' </summary>
Public Class ZoomPanDrawEventArgs
    Inherits EventArgs
    ''' <summary> (Lesen) Zeiger Grafikobjekt. </summary>
    Public ReadOnly Property Graphics As Graphics
    ''' <summary> (Lesen) Aktuelles Bildmaß (Anzeige). </summary>
    Public ReadOnly Property ImageRectangle As Rectangle
    ''' <summary> (Lesen) Größe des Quellbildes </summary>
    Public ReadOnly Property ImageSize As Size

    ''' <summary> Erstellt Instanz; die drei Werte müssen verfügbar sein. </summary>
    Public Sub New(g As Graphics, imageRect As Rectangle, imageSize As Size)
        Me.Graphics = g
        Me.ImageRectangle = imageRect
        Me.ImageSize = imageSize
    End Sub
End Class

''' <summary> Modul für Hilfsfunktionen ohne Status. </summary>
Public Module ZoomPanHelpers

    ''' <summary> Gibt das normalisierte Rechteck zwischen zwei Punkten zurück. </summary>
    Public Function GetNormalizedRect(p1 As Point, p2 As Point) As Rectangle
        Dim x = Math.Min(p1.X, p2.X)
        Dim y = Math.Min(p1.Y, p2.Y)
        ' Absolute sizes make the drag direction irrelevant; two equal points give an empty
        ' rectangle.
        Dim w = Math.Abs(p2.X - p1.X)
        Dim h = Math.Abs(p2.Y - p1.Y)
        Return New Rectangle(x, y, w, h)
    End Function

    ''' <summary> Findet das zentrierte Rechteck im Zeicheninhalt. </summary>
    Public Function GetImageDisplayRectangle(pb As System.Windows.Forms.Control, img As Image) As Rectangle
        ' Fit with letterboxing. Example: a 1000x2000 image in a 400x400 control has aspect 0.5,
        ' below 1, so the result is 200x400 at x=100.
        Dim imgAspect = CDbl(img.Width) / CDbl(img.Height)
        Dim controlAspect = CDbl(pb.ClientSize.Width) / CDbl(pb.ClientSize.Height)
        Dim rw, rh, rx, ry As Integer
        If imgAspect > controlAspect Then
            rw = pb.ClientSize.Width
            rh = CInt(Math.Round(pb.ClientSize.Width / imgAspect))
            rx = 0
            ry = (pb.ClientSize.Height - rh) \ 2
        Else
            rh = pb.ClientSize.Height
            rw = CInt(Math.Round(pb.ClientSize.Height * imgAspect))
            rx = (pb.ClientSize.Width - rw) \ 2
            ry = 0
        End If
        Return New Rectangle(rx, ry, rw, rh)
    End Function

    ''' <summary> Findet die neue gezoomte und/oder geschwenkte ImageRect in Rect, In imgRect (Pan ist relativ zur Mitte) </summary>
    Public Function GetZoomedImageDisplayRectangle(pb As System.Windows.Forms.Control, img As Image, zoom As Double, panOffset As Point) As Rectangle
        Dim baseRect = GetImageDisplayRectangle(pb, img)
        ' Zoom scales around the centre of the fitted rectangle. Example: base 200x400 at (100,0)
        ' with zoom 2 gives 400x800 at (0,-200), and then the pan is added.
        Dim w = CInt(baseRect.Width * zoom)
        Dim h = CInt(baseRect.Height * zoom)
        Dim x = baseRect.X + (baseRect.Width - w) \ 2 + panOffset.X
        Dim y = baseRect.Y + (baseRect.Height - h) \ 2 + panOffset.Y
        Return New Rectangle(x, y, w, h)
    End Function

    ''' <summary> Übersetzungsfunktion Control[]->Bitmap []. Berücksichtigt Zoom/ 
    ''' Pan-Niveaus durch Klammern. </summary>
    Public Function TranslateZoomRectToImageRect(selRect As Rectangle, imgRect As Rectangle, imgSize As Size) As Rectangle
        ' Scale maps display pixels to source pixels; a 1000-wide image shown 400 wide gives 2.5.
        Dim scaleX = CDbl(imgSize.Width) / CDbl(imgRect.Width)
        Dim scaleY = CDbl(imgSize.Height) / CDbl(imgRect.Height)
        Dim imgX = CInt(Math.Round((selRect.X - imgRect.X) * scaleX))
        Dim imgY = CInt(Math.Round((selRect.Y - imgRect.Y) * scaleY))
        Dim imgW = CInt(Math.Round(selRect.Width * scaleX))
        Dim imgH = CInt(Math.Round(selRect.Height * scaleY))
        ' The origin is kept inside the image, the size shrinking by what was cut off before the
        ' left and top edges, and the size at 1 or more, then the size is trimmed at the right
        ' and bottom image edges.
        imgW += Math.Min(0, imgX)
        imgH += Math.Min(0, imgY)
        imgX = Math.Min(imgSize.Width - 1, Math.Max(0, imgX))
        imgY = Math.Min(imgSize.Height - 1, Math.Max(0, imgY))
        imgW = Math.Max(1, imgW)
        imgH = Math.Max(1, imgH)
        If imgX + imgW > imgSize.Width Then imgW = imgSize.Width - imgX
        If imgY + imgH > imgSize.Height Then imgH = imgSize.Height - imgY
        Return New Rectangle(imgX, imgY, imgW, imgH)
    End Function

    ''' <summary> Übersetzungsfunktion Bitmap[]->Control [] </summary>
    ''' <param name="imgSel">Die Auswahl auf dem Originalbild (Pixel).</param>
    ''' <param name="imgRect">Das Rechteck, in dem das (gezoomte) Bild angezeigt wird.</param>
    ''' <param name="imgSize">Die Dimensionen des Originalbildes.</param>
    ''' <returns>Das umgerechnete Rechteck.</returns>
    Public Function TranslateImageRectToZoomRect(imgSel As Rectangle, imgRect As Rectangle, imgSize As Size) As Rectangle
        ' This is the inverse of TranslateZoomRectToImageRect but without clamping, so the result
        ' may lie outside the visible control.
        Dim scaleX = CDbl(imgRect.Width) / CDbl(imgSize.Width)
        Dim scaleY = CDbl(imgRect.Height) / CDbl(imgSize.Height)
        Dim showX = imgRect.X + CInt(Math.Round(imgSel.X * scaleX))
        Dim showY = imgRect.Y + CInt(Math.Round(imgSel.Y * scaleY))
        Dim showW = CInt(Math.Round(imgSel.Width * scaleX))
        Dim showH = CInt(Math.Round(imgSel.Height * scaleY))
        Return New Rectangle(showX, showY, showW, showH)
    End Function
End Module
