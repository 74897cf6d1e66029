Imports System.Drawing.Drawing2D

Namespace VMMedit
    ''' <summary>
    ''' Video-Timeline zur Auswahl eines Wiedergabebereichs im Player.
    ''' Die Leiste wird passend zur Videolänge und Timecode-Position gezeichnet:
    ''' grau = gesamte Videolänge, blau = ausgewählter Bereich (IN bis OUT).
    ''' </summary>
    Public Class TimelinePanel
        Inherits Panel

        ''' <summary> gültige Videolänge in Millisekunden </summary>
        Private iLengthMs As Integer = 0
        ''' <summary> ausgewählter Bereich: Start in Millisekunden </summary>
        Private iStartMs As Integer = 0
        ''' <summary> ausgewählter Bereich: Ende in Millisekunden </summary>
        Private iEndMs As Integer = 0
        ''' <summary> aktuelle Position des Schiebers in Millisekunden </summary>
        Private iPositionMs As Integer = 0

        ''' <summary> Abstand links/rechts, damit die Kanten des IN-/OUT-Rechtecks und der Schieber vollständig sichtbar bleiben </summary>
        Private Const Inset As Integer = 13

        ''' <summary> wird gefeuert, wenn der Benutzer die Timeline bzw. den Schieber anklickt/zieht </summary>
        Public Event SeekRequested(ByVal ms As Integer)

        Public Sub New()
            ' Double buffering with all painting in WM_PAINT avoids flicker during drags, and
            ' ResizeRedraw repaints on resize because every X coordinate depends on the client
            ' width.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.Cursor = Cursors.Hand
        End Sub

        ''' <summary> übergibt die Werte des aktuell ausgewählten Bereichs </summary>
        ''' <param name="lengthMs"> gültige Videolänge in Millisekunden </param>
        ''' <param name="startMs"> ausgewählter Bereich: Start in Millisekunden </param>
        ''' <param name="endMs"> ausgewählter Bereich: Ende in Millisekunden </param>
        Public Sub SetRange(ByVal lengthMs As Integer, ByVal startMs As Integer, ByVal endMs As Integer)
            ' Repaints only when a value changes; start and end are not checked here, and OnPaint
            ' skips the range when end is not after start.
            If lengthMs <> iLengthMs OrElse startMs <> iStartMs OrElse endMs <> iEndMs Then
                iLengthMs = lengthMs
                iStartMs = startMs
                iEndMs = endMs
                Me.Invalidate()
            End If
        End Sub

        ''' <summary> aktuelle Position des Schiebers in Millisekunden </summary>
        Public Property PositionMs() As Integer
            Get
                Return iPositionMs
            End Get
            Set(value As Integer)
                ' Skips the repaint when the position is unchanged.
                If value <> iPositionMs Then
                    iPositionMs = value
                    Me.Invalidate()
                End If
            End Set
        End Property

        ''' <summary> rechnet eine Position in Millisekunden (0 bis Videolänge) in eine X-Koordinate um </summary>
        Private Function MsToX(ByVal ms As Integer) As Single
            ' Math.Max keeps the width at least 1 when the panel is narrower than twice the inset,
            ' so XToMs never divides by zero.
            Dim iAvailableWidth As Integer = Math.Max(1, Me.ClientSize.Width - Inset * 2)
            ' With no known length every position maps to the left edge, which also avoids
            ' dividing by zero.
            If iLengthMs <= 0 Then
                Return Inset
            End If
            ' ms is clamped to 0..length first; e.g. width 226 gives 200 px, and 30000 of 60000 ms
            ' maps to 13 + 100 = 113.
            Return Inset + CSng(iAvailableWidth) * CSng(Math.Min(Math.Max(ms, 0), iLengthMs)) / iLengthMs
        End Function

        ''' <summary> rechnet eine X-Koordinate in eine Position in Millisekunden (0 bis Videolänge) um </summary>
        Private Function XToMs(ByVal x As Integer) As Integer
            Dim iAvailableWidth As Integer = Math.Max(1, Me.ClientSize.Width - Inset * 2)
            ' VB "/" yields a Double, so the ratio keeps its fraction; clamped to 0..1, x = 113
            ' with 200 px and 60000 ms gives 30000.
            Return CInt(Math.Min(Math.Max(x - Inset, 0) / iAvailableWidth, 1) * iLengthMs)
        End Function

        ''' <summary> zeichnet die Timeline </summary>
        ''' <param name="e"></param>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim objGraphics As Graphics = e.Graphics
            objGraphics.Clear(Me.BackColor)

            Dim iBarTop As Integer = 4
            ' Leaves 8 px below the bar, enough for the 6 px minute ticks.
            Dim iBarHeight As Integer = Me.ClientSize.Height - 12
            Dim objBarRect As New RectangleF(Inset, iBarTop, Me.ClientSize.Width - Inset * 2, iBarHeight)

            ' gesamte Videolänge
            Using objBrush As New SolidBrush(Color.FromArgb(215, 215, 215))
                objGraphics.FillRectangle(objBrush, objBarRect)
            End Using

            If iLengthMs > 0 Then
                ' Teilstriche im Abstand passend zur Leistenbreite wählen
                Dim aStepsMs As Integer() = {1000, 5000, 10000, 15000, 30000, 60000, 120000, 300000, 600000}
                ' Falls back to the widest step when no step reaches 40 px.
                Dim iStepMs As Integer = aStepsMs(aStepsMs.Length - 1)
                For Each iStep As Integer In aStepsMs
                    ' Takes the smallest step at least 40 px apart; e.g. 400 px for 120000 ms
                    ' gives 3.3, 16.7 and 33.3 px, then 50 px at 15000 ms.
                    If objBarRect.Width * iStep / iLengthMs >= 40 Then
                        iStepMs = iStep
                        Exit For
                    End If
                Next
                Using objPen As New Pen(Color.FromArgb(150, 150, 150))
                    For ms As Integer = 0 To iLengthMs Step iStepMs
                        Dim x As Single = MsToX(ms)
                        ' Whole minutes get longer ticks.
                        Dim iTickHeight As Integer = If(ms Mod 60000 = 0, 6, 3)
                        objGraphics.DrawLine(objPen, x, objBarRect.Bottom + 1, x, objBarRect.Bottom + 1 + iTickHeight)
                    Next
                End Using
            End If

            ' ausgewählter Bereich
            If iLengthMs > 0 AndAlso iEndMs > iStartMs Then
                Dim x1 As Single = MsToX(iStartMs)
                Dim x2 As Single = MsToX(iEndMs)
                Using objBrush As New SolidBrush(Color.FromArgb(150, 0, 120, 215))
                    ' A very short range is still drawn at least 1 px wide.
                    objGraphics.FillRectangle(objBrush, x1, objBarRect.Top, Math.Max(1, x2 - x1), objBarRect.Height)
                End Using
                Using objPen As New Pen(Color.FromArgb(0, 84, 153), 2)
                    objGraphics.DrawLine(objPen, x1, objBarRect.Top - 3, x1, objBarRect.Bottom + 1)
                    objGraphics.DrawLine(objPen, x2, objBarRect.Top - 3, x2, objBarRect.Bottom + 1)
                End Using
            End If

            ' Rand der Leiste
            Using objPen As New Pen(Color.FromArgb(160, 160, 160))
                ' The border is drawn after the blue fill so it stays visible.
                objGraphics.DrawRectangle(objPen, objBarRect.X, objBarRect.Y, objBarRect.Width, objBarRect.Height)
            End Using

            ' Schieber
            If iLengthMs > 0 Then
                Dim xPos As Single = MsToX(iPositionMs)
                Using objPen As New Pen(Color.Red, 2)
                    objGraphics.DrawLine(objPen, xPos, 0, xPos, objBarRect.Bottom + 2)
                End Using
            End If
        End Sub

        ''' <summary> Klick auf die Timeline springt zu dieser Position </summary>
        ''' <param name="e"></param>
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso iLengthMs > 0 Then
                RaiseEvent SeekRequested(XToMs(e.X))
            End If
        End Sub

        ''' <summary> mit gedrückter Maustaste die Timeline entlang ziehen </summary>
        ''' <param name="e"></param>
        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(e)
            ' Moving with the left button held acts as a drag and raises a seek on every move
            ' event.
            If e.Button = MouseButtons.Left AndAlso iLengthMs > 0 Then
                RaiseEvent SeekRequested(XToMs(e.X))
            End If
        End Sub

    End Class

End Namespace
