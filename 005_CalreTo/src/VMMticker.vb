Public Class VMMticker
    'global vars
    Dim msgHot As String
    Dim msgNew As String
    Dim ScrollPoint As PointF
    Dim myDrawFont As Font
    Dim barColor As Color
    Dim barColor2 As Color
    Dim txtColor As Color
    Dim txtColor2 As Color
    Dim max As Integer
    Dim iMsgW As Integer
    Dim iMsgH As Integer
    'some buffers for drawing
    'this prevents flicking of the scrolling banner and evens out the scrolling
    Dim _BackBuffer As Bitmap
    Dim _ForeBuffer As Bitmap


    Public Property DrawColor() As Color
        Get
            Return txtColor
        End Get
        Set(ByVal NewColor As Color)
            ' Dropping the text buffer makes the next OnPaint render the message again in the new
            ' colour.
            txtColor = NewColor
            ' Text Mode - Reset to redraw with new color
            If _ForeBuffer IsNot Nothing Then
                _ForeBuffer.Dispose()
                _ForeBuffer = Nothing
            End If
            Invalidate()
        End Set
    End Property


    Public Property DrawFont() As Font
        Get
            Return myDrawFont
        End Get
        Set(ByVal NewFont As Font)
            myDrawFont = NewFont
            ' Text Mode - Reset to new font/color
            If _ForeBuffer IsNot Nothing Then
                _ForeBuffer.Dispose()
                _ForeBuffer = Nothing
            End If
            Invalidate()
        End Set
    End Property

    Public Property FillColor() As Color
        Get
            Return barColor
        End Get
        Set(ByVal NewColor As Color)
            ' Only the background uses this colour and it is filled on every paint, so the text
            ' buffer is kept.
            barColor = NewColor
            Invalidate()
        End Set
    End Property


    Public Property MessageHot() As String
        Get
            Return msgHot
        End Get
        Set(ByVal msg As String)
            msgHot = msg

            'if you add new msg, text mode is reset
            If _ForeBuffer IsNot Nothing Then
                _ForeBuffer.Dispose()
                _ForeBuffer = Nothing
            End If

            'call the invalidate method to start the re-draw
            Invalidate()
        End Set
    End Property

    Public Property X As Integer
        Get
            Return ScrollPoint.X
        End Get
        Set(value As Integer)
            ' Moving the text does not invalidate; the host must repaint the control to show the
            ' new position.
            ScrollPoint.X = value
        End Set
    End Property

    Public Property Y As Integer
        Get
            Return ScrollPoint.Y
        End Get
        Set(value As Integer)
            ScrollPoint.Y = value
        End Set
    End Property

    Private Sub Draw3DBorder(ByVal g As Graphics)
        ' Grab the width of the WHITE Pen
        Dim border As Integer = System.Drawing.Pens.White.Width

        ' Draw a line on the Top
        Dim p As Pen = System.Drawing.Pens.DarkGray

        ' With the one-pixel pen the right and bottom lines sit inside the client area, e.g. at x
        ' = 480 for a width of 481.
        g.DrawLine(p, New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top), New Point(ClientRectangle.Width - border, Me.ClientRectangle.Top))

        ' Draw a line on the Left
        g.DrawLine(p, New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top), New Point(Me.ClientRectangle.Left, ClientRectangle.Height - border))

        ' Draw a line on the Bottom
        p = System.Drawing.Pens.White

        g.DrawLine(p, New Point(Me.ClientRectangle.Left, ClientRectangle.Height - border), New Point(ClientRectangle.Width - border, ClientRectangle.Height - border))

        ' Draw a line on the Right
        g.DrawLine(p, New Point(ClientRectangle.Width - border, Me.ClientRectangle.Top), New Point(ClientRectangle.Width - border, ClientRectangle.Height - border))

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        'if the backbuffer is nothing we will create it
        If _BackBuffer Is Nothing Then
            _BackBuffer = New Bitmap(ClientSize.Width, ClientSize.Height)
        End If


        'if the foreground is nothing we will create it
        If _ForeBuffer Is Nothing Then
            ' Text Mode - Create buffer large enough for text
            Dim bmpSizeCalc As Bitmap
            ' This bitmap only supplies a Graphics for measuring; its size does not limit the
            ' measured text.
            bmpSizeCalc = New Bitmap(2048, 150)
            Dim g As Graphics
            g = Graphics.FromImage(bmpSizeCalc)
            Dim textSize As SizeF
            textSize = g.MeasureString(msgHot, myDrawFont)
            ' The Single width is rounded to a whole pixel when stored in the Integer.
            iMsgW = textSize.Width
            iMsgH = textSize.Height
            g.Dispose()


            ' Handle text width = 0 i.e. empty message sent
            If iMsgW = 0 Or iMsgH = 0 Then
                iMsgW = 1
                iMsgH = 1
            End If
            ' Two pixels wider than the measured text because the text is drawn at x = 1, leaving
            ' one spare column on each side.
            _ForeBuffer = New Bitmap(iMsgW + 2, iMsgH)

            g = Graphics.FromImage(_ForeBuffer)
            Dim ForegroundMsgHot As New SolidBrush(txtColor)
            g.DrawString(msgHot, myDrawFont, ForegroundMsgHot, 1, 0)
            ForegroundMsgHot.Dispose()
            g.Dispose()
        End If

        'we will draw all of our stuff to the backbuffer
        Dim bg As Graphics = Graphics.FromImage(_BackBuffer)

        ' Draw the Blackground
        Dim Bg_brush As New SolidBrush(barColor)
        Dim crFill As Rectangle = Me.ClientRectangle
        bg.FillRectangle(Bg_brush, crFill)
        Bg_brush.Dispose()


        ' Draw the backbuffer on the control
        ' the _BackBuffer bitmap has our background
        e.Graphics.DrawImageUnscaled(_BackBuffer, 0, 0)
        ' Draw text
        ' The _ForeBuffer bitmap has our text and scroll foreground
        If _ForeBuffer Is Nothing Then
        Else
            ' Drawn after the background so the text lands on top of it.
            e.Graphics.DrawImageUnscaled(_ForeBuffer, ScrollPoint.X, ScrollPoint.Y)
        End If
        bg.Dispose()

    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Fix change of size of client area
        max = ClientSize.Width
        Invalidate()

    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)

        ' Dropping the back buffer makes the next OnPaint create it at the new client size.
        If _BackBuffer IsNot Nothing Then
            _BackBuffer.Dispose()
            _BackBuffer = Nothing
        End If

        MyBase.OnSizeChanged(e)
    End Sub

End Class
