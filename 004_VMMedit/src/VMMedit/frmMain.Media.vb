' Loads still images into the preview boxes, renames library files on disk and in the database,
' writes rule XML, and drives an embedded player that previews the grid's current row as a full
' file or as a clip. The grid's current row supplies the folder, file name, clip start and clip
' duration. DoTryPreview copies these into LiveTrack and the clip time fields, and DoMediaPlay
' starts the player and turns on MediaTimer. Timer ticks and the player's position events then
' update LiveTrack until MediaEnded resets it. PreparePlayer must run before anything that touches
' myPreviewPlayer, and bMutePlayer is applied both when a file starts playing and when the mute
' button is clicked.
Option Explicit On

Imports ABX.VideoPlayer
Imports System.Windows.Forms.ListView
Imports System.IO
Imports TenTec.Windows.iGridLib
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports VMMedit.modPictures
Imports QUAMENORules


Namespace VMMedit
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'new Player from ABX



    Public Sub LoadQUAMENOImage(sPath As String)
        ' An empty path shows empty images instead, so nothing is loaded and no old image is
        ' disposed.
        If sPath = "" Then
            MakeEmptyImages()
            Return
        End If

        ' If so, load it into a working image. 

        Dim bLoaded As Boolean = False

        ' If there were pre-existing images, remember them so they can be tossed later.

        Dim oldMedia As Image = picLoad.Image
        ' The current images are captured before they are replaced so they can be disposed only
        ' after the new ones are assigned; disposing an image that is still displayed would break
        ' painting.
        Dim oldDisplay As Image = picPreview.Image

        ' Then load the media, making a bitmap that can be used either as a test media
        ' (if it's an image) or reference media (if it's a video).

        If File.Exists(sPath) Then
            ' Load errors are logged, not raised, so any failure falls through to the blank
            ' resource below.
            Try
                picLoad.Image = SafeImageLoad(sPath)
                If picLoad.Image IsNot Nothing Then
                    bLoaded = True
                End If
            Catch ex As Exception
                LogError(ex, "frmMain: LoadQUAMENOImage")
            End Try
        End If
        If bLoaded = False Then
            ' The blank resource means SetNewImage always has an image to scale, even when the
            ' file is missing or unreadable.
            picLoad.Image = My.Resources.blank
        End If


        'picLoad.Image = preview image, not stretched
        SetNewImage(picPreview.Width, picPreview.Height, picLoad)
        ' The scaled result is read from the newImage field after SetNewImage returns, so the call
        ' must come first; the same image is also kept in oldImage.
        picPreview.Image = newImage
        oldImage = newImage
        ' picpreview = new working image,stretched


        ' Get rid of any loading images.

        If oldMedia IsNot Nothing AndAlso oldMedia IsNot picLoad.Image AndAlso oldMedia IsNot picPreview.Image Then
            ' The identity checks keep an image that is still assigned to either picture box from
            ' being disposed.
            oldMedia.Dispose()
        End If

        ' Skipping oldDisplay when it is the same object as oldMedia stops one bitmap from being
        ' disposed twice.
        If oldDisplay IsNot Nothing AndAlso oldDisplay IsNot oldMedia AndAlso oldDisplay IsNot picLoad.Image AndAlso oldDisplay IsNot picPreview.Image Then
            oldDisplay.Dispose()
        End If

    End Sub

    Private Sub cmdRename_Click(sender As Object, e As EventArgs) Handles cmdRename.Click
        ' Nothing is renamed without a current row, and rows that are not of the Normal type are
        ' ignored.
        If IsNothing(iGridLibrary.CurRow) Then Return
        If iGridLibrary.CurRow.Type = iGRowType.Normal Then
            Dim ThisRow As iGRow = iGridLibrary.CurRow
            Dim sfd As New SaveFileDialog()
            Dim oldFileName As String = ThisRow.Cells("FileName").Text
            Dim ext As String = Path.GetExtension(oldFileName)
            sfd.InitialDirectory = ThisRow.Cells("Filepath").Text
            sfd.FileName = oldFileName
            ' Overwrite prompting is off because an existing target is rejected below with its own
            ' message.
            sfd.OverwritePrompt = False
            If ext <> "" Then
                ' JIC there's a leading dot
                If ext.StartsWith(".") Then
                    ' Path.GetExtension keeps the dot, e.g. "pic.JPG" gives ".JPG", then "JPG", so
                    ' the filter becomes "JPG Files (*.JPG)|*.JPG|All files (*.*)|*.*".
                    ext = ext.Substring(1)
                End If
                sfd.DefaultExt = ext
                sfd.Filter = ext.ToUpper() & " Files " & "(*." & ext & ")|*." & ext & "|All files (*.*)|*.*"
            End If
            If sfd.ShowDialog() <> DialogResult.OK Then Return

            Dim oldFullPath As String = BuildFullPath(ThisRow.Cells("FilePath").Text, ThisRow.Cells("FileName").Text)
            Dim newFullPath As String = sfd.FileName
            ' The comparison ignores case, so picking the same name again, or the same name with
            ' only its case changed, does nothing.
            If String.Equals(oldFullPath, newFullPath, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
            ' An existing target is refused rather than overwritten.
            If File.Exists(newFullPath) Then
                frmFancyMsgBox.ShowMsg("A file with that name already exists." & vbCrLf &
                        newFullPath, MsgBoxStyle.OkOnly, "Rename", Nothing)
                Return
            End If

            ' Playback is stopped before the move because the file being renamed may be the one
            ' playing.
            DoFireStop()

            Dim targetFile As clsFile
            Dim targetrule As Rule
            Try
                ' If the move fails, the method returns before the database or the grid is
                ' touched.
                File.Move(oldFullPath, newFullPath)
            Catch ex As Exception
                LogError(ex, "frmMain: Rename File")
                frmFancyMsgBox.ShowMsg("Could not rename the file." & vbCrLf &
                        ex.Message, MsgBoxStyle.OkOnly, "Rename", Nothing)
                Return
            End Try

            ' The companion file is the full media path plus ".xml", e.g. "a.jpg" has "a.jpg.xml".
            ' Failing to move it only warns, and the media rename still stands.
            If File.Exists(oldFullPath & ".xml") Then
                Try
                    File.Move(oldFullPath & ".xml", newFullPath & ".xml")
                Catch ex As Exception
                    LogError(ex, "frmMain: Rename companion XML")
                    frmFancyMsgBox.ShowMsg("The file was renamed, but its companion .xml could not be." & vbCrLf &
                    ex.Message, MsgBoxStyle.OkOnly, "Rename", Nothing)
                End Try
            End If

            targetFile = New clsFile()
            ' File details are read back from the new path, and the extension is lowercased so the
            ' grid and database store it in lowercase.
            targetFile.GetFSO(New FileInfo(newFullPath))

            targetFile.ext = LCase(targetFile.ext)

            targetFile.Found = True
            ' Val turns non-numeric ID text into 0.
            Call DBStuff.dbSaveFileInfo(CInt(Val(ThisRow.Cells("ID").Text)), targetFile)

            ThisRow.Cells("FilePath").Value = targetFile.Path
            ThisRow.Cells("FileName").Value = targetFile.Name
            ThisRow.Cells("FileExt").Value = targetFile.ext
            ' The "target" cell holds the lowercased full path.
            ThisRow.Cells("target").Value = BuildFullPath(targetFile.Path, targetFile.Name).ToLower

            ' The Rule cell may hold raw rule XML, a Rule object or neither. Each case becomes a
            ' Rule whose File is the new full path, and the cell then keeps that object.
            If TypeOf (ThisRow.Cells("Rule").Value) Is String Then
                targetrule = New Rule(CStr(ThisRow.Cells("Rule").Value))
            ElseIf TypeOf (ThisRow.Cells("Rule").Value) Is Rule Then
                targetrule = CType(ThisRow.Cells("Rule").Value, Rule)
            Else
                targetrule = New Rule()
            End If
            targetrule.File = newFullPath
            ThisRow.Cells("Rule").Value = targetrule

            Try
                ' The grid row is already updated at this point, so a database failure only warns.
                DBStuff.UpdateDB(CInt(ThisRow.Cells("ID").Value), "Rule", targetrule.toXML)
            Catch ex As Exception
                LogError(ex, "frmMain: Rename UpdateDB")
                frmFancyMsgBox.ShowMsg("The file was renamed, but its rule could not be saved." &
                    vbCrLf & ex.Message,
                    MsgBoxStyle.OkOnly, "DB Error", Nothing)
            End Try

            DoRowRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes one rule into its media's companion XML. The rule is cloned through its XML so that
    ''' setting File to the bare file name leaves the grid's Rule untouched. An existing companion
    ''' whose root TimeStamp equals this run's stamp gets the rule appended. Any other companion,
    ''' including one without that attribute, is replaced by a new QUAMENO document. Within one
    ''' export, several rules for the same file therefore accumulate, while a file left from an
    ''' earlier run is overwritten.
    ''' </summary>
    Private Sub WriteRule(r As Rule, timestamp As String)
        Dim targetfile As String = r.File
        Dim xmlfile As New FileInfo(targetfile & ".xml")
        Dim ruleclone As New Rule(r.toXML)
        ' GetName drops the folder, e.g. "C:\media\a.jpg" becomes "a.jpg", so the stored name is
        ' relative to the companion's own folder.
        ruleclone.File = My.Computer.FileSystem.GetName(targetfile)
        Dim xmldoc As New XmlDocument
        If xmlfile.Exists Then
            xmldoc.Load(xmlfile.FullName)
            If xmldoc.DocumentElement IsNot Nothing AndAlso xmldoc.DocumentElement.GetAttribute("TimeStamp").Equals(timestamp) Then
                Dim rulexmldoc As New XmlDocument()
                rulexmldoc.LoadXml(ruleclone.toXML())
                ' ImportNode is required because a node from another XmlDocument cannot be
                ' appended directly.
                xmldoc.DocumentElement.AppendChild(xmldoc.ImportNode(rulexmldoc.DocumentElement, True))

                xmldoc.Save(xmlfile.FullName)
                Return
            End If
        End If

        ' The new document is written with the encoding named in its declaration.
        xmldoc.LoadXml("<?xml version=""1.0"" encoding=""UTF-16""?>" &
                       "<QUAMENO TimeStamp=""" & timestamp & """>" &
                       ruleclone.toXML() &
                       "</QUAMENO>")
        xmldoc.Save(xmlfile.FullName)
    End Sub

    Private Sub CompanionXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CompanionXMLToolStripMenuItem.Click
        Dim timestamp As String
        Dim dt As DateTime = DateTime.Now()
        ' One stamp is shared by every row in this run, which is what lets WriteRule append rather
        ' than overwrite. The quoted separators are literal, so the culture's date and time
        ' separators cannot change the text.
        timestamp = dt.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss.fffffff")

        Dim failures As Integer = 0
        ' Only Normal rows are exported. A Rule cell holding neither a string nor a Rule is
        ' skipped without being counted.
        For Each row As iGRow In iGridLibrary.Rows
            If (row.Type = iGRowType.Normal) Then
                Dim oRule As Object = row.Cells("Rule").Value
                Try
                    If TypeOf (oRule) Is String Then
                        WriteRule(New Rule(CStr(oRule)), timestamp)
                    ElseIf TypeOf (oRule) Is Rule Then
                        WriteRule(CType(oRule, Rule), timestamp)
                    End If
                Catch ex As Exception
                    LogError(ex, "frmMain: Companion XML " & row.Cells("FileName").Text)
                    ' A failure on one row is logged and counted, and the loop carries on with the
                    ' rest.
                    failures += 1
                End Try
            End If
        Next

        If failures > 0 Then
            frmFancyMsgBox.ShowMsg(CStr(failures) & " companion XML file(s) could not be written." & vbCrLf &
                    "See the error log for details.", MsgBoxStyle.OkOnly, "Companion XML", Nothing)
        End If
    End Sub

    Private Sub mnuFileSaveRules_Click(sender As Object, e As EventArgs) Handles mnuFileSaveRules.Click
        ' Every rule goes into one combined file at this fixed path.
        Const XMLFILE As String = "C:\AMPS\quameno\xml\Rules.xml"
        Dim skipped As Integer = 0
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim xmldoc As New XmlDocument()
            ' The root is a single QUAMENO element with a UTF-16 declaration, the same shape
            ' WriteRule uses.
            xmldoc.AppendChild(xmldoc.CreateXmlDeclaration("1.0", "UTF-16", Nothing))
            Dim ruleElement As XmlElement = xmldoc.CreateElement("QUAMENO")
            xmldoc.AppendChild(ruleElement)

            For Each row As iGRow In iGridLibrary.Rows
                ' Only Normal rows whose video_length cell text is exactly "No" are included.
                If (row.Type = iGRowType.Normal AndAlso row.Cells("video_length").Text = "No") Then
                    Dim oRule As Object = row.Cells("Rule").Value
                    Dim ruleXml As String = Nothing

                    If TypeOf (oRule) Is String Then
                        ruleXml = CStr(oRule)
                    ElseIf TypeOf (oRule) Is Rule Then
                        ruleXml = CType(oRule, Rule).toXML()
                    End If

                    If Not String.IsNullOrEmpty(ruleXml) Then
                        Try
                            Dim rulexmldoc As New XmlDocument()
                            ' Each rule is parsed on its own, so one malformed rule cannot spoil
                            ' the combined document.
                            rulexmldoc.LoadXml(ruleXml)
                            ruleElement.AppendChild(xmldoc.ImportNode(rulexmldoc.DocumentElement, True))
                        Catch ex As XmlException
                            LogError(ex, "Save Rules: " & row.Cells("FileName").Text)
                            skipped += 1
                        End Try
                    End If
                End If
            Next

            xmldoc.Save(XMLFILE)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            LogError(ex, "Save Rules")
            frmFancyMsgBox.ShowMsg("The display rules could not be saved." & vbCrLf & vbCrLf & XMLFILE & vbCrLf &
                    ex.Message, MsgBoxStyle.OkOnly, "Save Rules", Nothing)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' The success message also reports how many rules were skipped.
        Dim message As String = "Media Display Rules Saved" & vbCrLf & vbCrLf & XMLFILE
        If skipped > 0 Then
            message &= vbCrLf & vbCrLf & CStr(skipped) & " unreadable rule(s) were skipped. See the error log for details."
        End If

        frmFancyMsgBox.ShowMsg(message, MsgBoxStyle.OkOnly, "Save Completed", Nothing)
    End Sub

    Private Sub mnuToolsViewVideos_Click(sender As Object, e As EventArgs) Handles mnuToolsViewVideos.Click
        DoViewVideos()
    End Sub

    Private Sub DoViewVideos()
        ' The preview is stopped before the modal browser opens.
        DoStopMedia()

        Dim f As New frmVideoBrowse
        f.ShowDialog()
        ' bDirty is read after the dialog closes. When it is set, the grid is emptied and rebuilt
        ' by DoRestartWorld, PrepareSearchCollection and DoFilterRequest, in that order.
        If f.bDirty = True Then
            iGridLibrary.Rows.Clear()
            iGridLibrary.Visible = True

            Me.Cursor = Cursors.WaitCursor

            DoRestartWorld()
            PrepareSearchCollection()
            DoFilterRequest()
            Me.Cursor = Cursors.Default
        End If
        ' The form is disposed only after its flag has been read.
        f.Dispose()
    End Sub

    Private Sub mnuViewAllMedia_Click(sender As Object, e As EventArgs) Handles mnuViewAllMedia.Click
        ' Each view command sets the view state and then reruns the filter so the grid shows the
        ' new view.
        SetView(ViewState.All)
        DoFilterRequest()
    End Sub

    Private Sub mnuViewPictures_Click(sender As Object, e As EventArgs) Handles mnuViewPictures.Click
        SetView(ViewState.Pictures)
        DoFilterRequest()
    End Sub

    Private Sub mnuViewVideoClips_Click(sender As Object, e As EventArgs) Handles mnuViewVideoClips.Click
        SetView(ViewState.VideoClips)
        DoFilterRequest()
    End Sub

    Private Sub PreparePlayer()
        'set it up  

        myPreviewPlayer = New Player
        ' A new Player is created and wired here. Every later use of myPreviewPlayer depends on
        ' this having run.
        myPreviewPlayer.TimerInterval = 50

        'The controls      -actual direct manipulation of the player, playing a file.
        'Player   =>     Output   and   PositionSlider   =>
        'TrackSlider  +  VolumeSlider

        myPreviewPlayer.Display.Window = pnlVideo
        myPreviewPlayer.Repeat = False
        myPreviewPlayer.SleepDisabled = True  ' no screensaver/powersave while playing
        myPreviewPlayer.Display.Hold = True
        myPreviewPlayer.Display.DragEnabled = True 'in case of large display, like videowall
        myPreviewPlayer.Display.DragCursor = Cursors.SizeAll

        ' These three handlers are attached to this Player instance only.
        AddHandler myPreviewPlayer.Events.MediaEndedNotice, AddressOf MyPreviewPlayer_MediaEndedNotice
        AddHandler myPreviewPlayer.Events.MediaEnded, AddressOf MyPreviewPlayer_MediaEnded
        AddHandler myPreviewPlayer.Events.MediaPositionChanged, AddressOf MyPreviewPlayer_MediaPositionChanged

        ' The slider links the player's position to trackPreviewPlayer.
        previewSlider = New PositionSlider(myPreviewPlayer, trackPreviewPlayer, False)

        ' The button icons are drawn at runtime by MakePlayerIcon.
        btPreview.Image = MakePlayerIcon("play")
        btStop.Image = MakePlayerIcon("stop")
        btEdit.Image = MakePlayerIcon("edit")
        SetMuteIcon()
    End Sub


    ''' <summary>
    ''' Replaces the mute button's icon and text to match bMutePlayer. For example, muted shows the
    ''' crossed speaker with the text "Unmute". The previous image is disposed only after the new
    ''' one is assigned.
    ''' </summary>
    Private Sub SetMuteIcon()
        Dim oldimage As Image = btMute.Image
        btMute.Image = MakePlayerIcon(If(bMutePlayer, "muted", "sound"))
        btMute.Text = If(bMutePlayer, "Unmute", "Mute")
        If oldimage IsNot Nothing Then
            oldimage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws a 32×32 icon for the given kind on a transparent bitmap, and the caller owns it. An
    ''' unrecognised kind returns the bitmap blank.
    ''' </summary>
    Private Function MakePlayerIcon(kind As String) As Image
        Dim img As New Bitmap(32, 32)
        Dim bleu As Color = Color.FromArgb(30, 120, 210)
        Using g As Graphics = Graphics.FromImage(img)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Select Case kind
                Case "play"
                    Using brush As SolidBrush = New SolidBrush(bleu)
                        ' The circle spans 2 to 29, so its centre is at 15.5 on both axes.
                        g.FillEllipse(brush, 2, 2, 27, 27)
                    End Using
                    ' The triangle's tip sits at y 15.5, midway between 9 and 22, which centres it
                    ' vertically in the circle.
                    g.FillPolygon(Brushes.White, {New PointF(12, 9), New PointF(23, 15.5F), New PointF(12, 22)})

                Case "stop"
                    Using brush As SolidBrush = New SolidBrush(bleu)
                        g.FillEllipse(brush, 2, 2, 27, 27)
                    End Using
                    ' The 10×10 square starts at 10.5, so its centre is 15.5, the circle's centre.
                    g.FillRectangle(Brushes.White, 10.5F, 10.5F, 10.0F, 10.0F)

                Case "edit"
                    Using pen As Pen = New Pen(bleu, 8)
                        ' A thick blue diagonal forms the pencil body, and a darker segment beyond
                        ' it forms the end.
                        g.DrawLine(pen, 9, 23, 23, 9)
                    End Using
                    Using pen As Pen = New Pen(Color.FromArgb(20, 80, 150), 8)
                        g.DrawLine(pen, 23, 9, 27, 5)
                    End Using
                    Using brush As SolidBrush = New SolidBrush(bleu)
                        g.FillPolygon(brush, {New PointF(5.5F, 20.5F), New PointF(11.5F, 26.5F), New PointF(3, 29)})
                    End Using

                Case "sound", "muted"
                    Using brush As SolidBrush = New SolidBrush(bleu)
                        g.FillPolygon(brush, {New PointF(4, 12), New PointF(10, 12), New PointF(17, 5),
                                               New PointF(17, 27), New PointF(10, 20), New PointF(4, 20)})
                    End Using
                    If kind = "sound" Then
                        Using pen As Pen = New Pen(bleu, 2.5F)
                            ' Each arc sweeps from -50 to +50 degrees, so both open to the right
                            ' of the speaker.
                            g.DrawArc(pen, 14, 10, 10, 12, -50, 100)
                            g.DrawArc(pen, 13, 5, 17, 22, -50, 100)
                        End Using
                    Else
                        Using pen As Pen = New Pen(Color.FromArgb(210, 40, 40), 3)
                            ' Two crossing red lines form the X beside the speaker.
                            g.DrawLine(pen, 20, 11, 29, 21)
                            g.DrawLine(pen, 29, 11, 20, 21)
                        End Using
                    End If
            End Select
        End Using
        Return img
    End Function


    Private Sub MyPreviewPlayer_MediaEndedNotice(ByVal sender As Object, ByVal e As ABX.VideoPlayer.EndedEventArgs)
    End Sub

    Private Sub MyPreviewPlayer_MediaEnded(ByVal sender As Object, ByVal e As ABX.VideoPlayer.EndedEventArgs)
        ' The metadata cover image is released before the track state is reset.
        DisposeMetadata()
        DoPlayerEnded()
    End Sub

    Private Sub MyPreviewPlayer_MediaPositionChanged(ByVal sender As Object, ByVal e As ABX.VideoPlayer.PositionEventArgs)
        ' Handles PositionChanged event, gives user current progress
        Dim iMediaCurrentInt As Integer

        ' Compute clip length.
        If LiveTrack.IsClip = True Then
            ' A clip's duration is its end minus its start, e.g. a start of 5 s and an end of 20 s
            ' gives 15 s. This is recomputed on every position event.
            Dim tsClipLength As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
            LiveTrack.Duration = tsClipLength.TotalSeconds
        Else
            LiveTrack.Duration = myPreviewPlayer.Media.Length.TotalSeconds
        End If
        ' The millisecond value is stored here but only displayed later by DoPaintTick on the
        ' timer.
        iMediaCurrentMs = CLng(TimeSpan.FromTicks(e.FromStart).TotalMilliseconds)

        ' Displayed time is always relative to real file start, even if clip.

        iMediaCurrentInt = 0
        ' CurPositionMs comes from FromBegin, while CurPosition below comes from FromStart.
        iMediaCurrentInt = CInt(TimeSpan.FromTicks(e.FromBegin).TotalMilliseconds)
        LiveTrack.CurPositionMs = iMediaCurrentInt

        'some weirdness with fromstart vs full
        ' The tick may be relative to the clip, not to the whole thing.
        iMediaCurrentInt = CInt(TimeSpan.FromTicks(e.FromStart).TotalSeconds)
        ' CInt rounds the seconds, e.g. 12.6 s gives 13.
        LiveTrack.CurPosition = iMediaCurrentInt
    End Sub

    Private Sub DisposeMetadata()
        ' The background is cleared before disposing so the panel never paints a disposed image.
        ' Resetting the field to Nothing makes a second call do nothing.
        If myMetadata IsNot Nothing Then
            pnlVideo.BackgroundImage = Nothing
            myMetadata.Dispose()
            myMetadata = Nothing
        End If
    End Sub

    Private Sub DoPlayerEnded()
        ' Resets the ending flag and the track, clears the held frame, then hides the slider and
        ' edit buttons.
        bEnding = False
        LiveTrack.Clear()
        myPreviewPlayer.Display.HoldClear()
        ShowPreviewControls(False)
    End Sub

    Private Sub ShowPreviewControls(bVisible As Boolean)
        trackPreviewPlayer.Visible = bVisible
        pnlEditVideoButtons.Visible = bVisible
    End Sub

    Private Sub btPreview_Click(sender As Object, e As EventArgs) Handles btPreview.Click, PlayToolStripMenuItem.Click
        DoTryPreview()
    End Sub

    ''' <summary>
    ''' Stops any current playback, then reads the path and clip cells from the current row and
    ''' plays the file.
    ''' </summary>
    Private Sub DoTryPreview()
        DoStopMedia()

        If Not IsNothing(iGridLibrary.CurRow) Then
            Dim iStart As Integer
            Dim iLen As Integer

            Dim irw As iGRow = iGridLibrary.CurRow
            LiveTrack.FullPath = BuildFullPath(irw.Cells("FilePath").Text, irw.Cells("FileName").Text)

            iStart = CellMs("video_start")
            iLen = CellMs("video_duration")

            irw = Nothing

            ' A clip is used only when its duration is positive. For example, a start of 5000 and
            ' a duration of 10000 play from 5 s to 15 s. Otherwise the start cell is ignored and
            ' the whole file plays.
            If iLen > 0 Then
                LiveTrack.IsClip = True
                tsClipStartTime = New TimeSpan(0, 0, 0, 0, iStart)
                tsClipEndTime = New TimeSpan(0, 0, 0, 0, iStart + iLen)
            Else
                LiveTrack.IsClip = False
            End If

            ' An empty path starts nothing.
            If Not LiveTrack.FullPath = "" Then
                DoFireStart(CStr(LiveTrack.FullPath))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stops only when LiveTrack is flagged as playing. Unlike DoFireStop, it leaves the controls
    ''' visible.
    ''' </summary>
    Private Sub DoStopMedia()
        If LiveTrack.IsPlaying = True Then
            myPreviewPlayer.Stop() ' Stop the player.
            LiveTrack.IsPlaying = False
        End If
    End Sub

    Private Sub DoFireStart(sTarget As String)
        DoMediaPlay(sTarget)
        ' Controls are shown only when DoMediaPlay marked the track as playing, so a missing file
        ' or a player error leaves them hidden.
        If LiveTrack.IsPlaying Then
            ShowPreviewControls(True)
        End If
    End Sub

    Private Sub DoPaintZero()
        lblCurPosition.Text = "0"
    End Sub

    Public Sub DoMediaPlay(path As String)
        DoPaintZero()
        iPlayCount += 1
        PlayerStopReason = MediaStopReason.MediaEnded
        ' A paused track is resumed instead of restarted, and the method returns before the path
        ' is looked at.
        If LiveTrack.IsPlaying AndAlso LiveTrack.IsPaused Then ' User clicked this after pausing
            LiveTrack.IsPaused = False
            myPreviewPlayer.Paused = False
            Return
        End If

        If path <> LiveTrack.FullPath Then
            LiveTrack.FullPath = path
        End If
        IsError = False

        ' Volume is set from bMutePlayer before each start.
        If bMutePlayer Then
            myPreviewPlayer.Audio.Volume = 0.0F
        Else
            myPreviewPlayer.Audio.Volume = 1.0F ' Defaults to 0.5.
        End If

        DoStopMedia()

        ' When the file does not exist, nothing plays, IsPlaying stays false and no message is
        ' shown.
        If File.Exists(CStr(LiveTrack.FullPath)) Then
            If LiveTrack.IsClip Then
                ' Clip times come from the form fields set by DoTryPreview or DoEditClipTime.
                LiveTrack.ClipStart = tsClipStartTime
                LiveTrack.ClipEnd = tsClipEndTime
                myPreviewPlayer.Play(CStr(LiveTrack.FullPath), LiveTrack.ClipStart, LiveTrack.ClipEnd)
            Else
                myPreviewPlayer.Play(CStr(LiveTrack.FullPath))
            End If

            ' LastError is checked right after Play. On error, the resolution is marked, the
            ' message is shown, the controls are hidden, and IsPlaying is not set.
            If myPreviewPlayer.LastError Then
                LiveTrack.Resolution = "error"
                frmFancyMsgBox.ShowMsg(myPreviewPlayer.LastErrorString, MsgBoxStyle.OkOnly, "", Nothing)
                ShowPreviewControls(False)
                Return
            End If

            ' For audio-only media, the metadata image is shown zoomed as the panel background. It
            ' is kept in myMetadata until DisposeMetadata releases it.
            If myPreviewPlayer.Has.AudioOnly Then
                myMetadata = myPreviewPlayer.Media.GetMetadata()
                pnlVideo.BackgroundImageLayout = ImageLayout.Zoom
                pnlVideo.BackgroundImage = myMetadata.Image
                LiveTrack.Resolution = "audio"

            Else
                CalculateResolution()

            End If

            ' Media just began and is therefore at zero.

            LiveTrack.CurPosition = 0.0
            LiveTrack.CurPositionMs = 0.0

            If LiveTrack.IsClip = True Then
                Dim tsClipLength As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
                LiveTrack.Duration = tsClipLength.TotalSeconds
            Else
                LiveTrack.Duration = myPreviewPlayer.Media.Duration.TotalSeconds

            End If

            ' The playing flags are set only after a successful start, and the timer is enabled
            ' last.
            LiveTrack.IsPrep = True
            LiveTrack.IsPlaying = True
            LiveTrack.IsPaused = False

            MediaTimer.Enabled = True
        End If
    End Sub
    Private Sub CalculateResolution()
        Dim iHeight As Integer = 0
        Dim iWidth As Integer = 0
        iWidth = myPreviewPlayer.Media.VideoSourceSize.Width
        iHeight = myPreviewPlayer.Media.VideoSourceSize.Height
        ' For example, a 1920×1080 source gives "1920x1080".
        LiveTrack.Resolution = CStr(iWidth) & "x" & CStr(iHeight)
    End Sub

    Private Sub MediaTimer_Tick(sender As Object, e As EventArgs) Handles MediaTimer.Tick
        ' The timer switches itself off on the first tick after playback stops, so stopping needs
        ' no separate timer call.
        If LiveTrack.IsPlaying = False Then
            MediaTimer.Enabled = False
        Else
            DoTickUpdate()
        End If
    End Sub

    Private Sub DoTickUpdate()
        If LiveTrack.IsClip = True Then
            Dim tsClipLength As TimeSpan = LiveTrack.ClipEnd - LiveTrack.ClipStart
            ' A clip length of 15000 ms gives a duration of 15 s.
            LiveTrack.Duration = tsClipLength.TotalMilliseconds / 1000
        Else
            LiveTrack.Duration = myPreviewPlayer.Media.Length.TotalSeconds
        End If
        ' The tick position is updated only when there is a positive duration.
        If LiveTrack.Duration > 0 Then
            LiveTrack.Tick = LiveTrack.CurPosition
        End If

        DoPaintTick()
    End Sub

    Private Sub DoPaintTick()
        ' The label shows milliseconds from the last position event.
        lblCurPosition.Text = CStr(iMediaCurrentMs)
    End Sub

    Private Sub btStop_Click(sender As Object, e As EventArgs) Handles btStop.Click
        DoFireStop()
    End Sub

    ''' <summary>
    ''' Hides the controls only if the track was flagged as playing, but calls Stop every time. It
    ''' is used before a rename and before clip editing.
    ''' </summary>
    Private Sub DoFireStop()
        If LiveTrack.IsPlaying Then
            LiveTrack.IsPlaying = False
            ShowPreviewControls(False)
        End If
        myPreviewPlayer.Stop()
    End Sub

    Private Sub btMute_Click(sender As Object, e As EventArgs) Handles btMute.Click
        ' Toggles mute, updates the icon, and applies the volume to the current player at once;
        ' DoMediaPlay applies the same setting at each later start.
        If bMutePlayer Then
            bMutePlayer = False
        Else
            bMutePlayer = True
        End If
        SetMuteIcon()

        CheckSetMute()
    End Sub

    Private Sub CheckSetMute()
        If bMutePlayer Then
            myPreviewPlayer.Audio.Volume = 0.0F
        Else
            myPreviewPlayer.Audio.Volume = 1.0F ' Defaults to 0.5.
        End If
    End Sub

    Private Sub pnlVideoPreview_Resize(sender As Object, e As EventArgs) Handles pnlVideoPreview.Resize
        trackPreviewPlayer.Left = pnlVideoPreview.Left
        trackPreviewPlayer.Width = pnlVideoPreview.Width
        ' The slider spans the panel's width 4 px below it, e.g. a panel top of 10 and height of
        ' 300 gives a slider top of 314. The button panel sits 16 px below the slider.
        trackPreviewPlayer.Top = pnlVideoPreview.Top + pnlVideoPreview.Height + 4

        pnlEditVideoButtons.Left = pnlVideoPreview.Left
        pnlEditVideoButtons.Top = trackPreviewPlayer.Top + trackPreviewPlayer.Height + 16
    End Sub

    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.Click
        DoFireStop() ' Stop video or image playing, just in case.
        DoEditClipTime()
    End Sub

    ''' <summary>
    ''' Reads a numeric cell of the current row and needs a current row to exist. Nothing or DBNull
    ''' gives 0. Val reads the leading number, so "1500.7" gives 1501 after CInt and "abc" gives 0.
    ''' </summary>
    Private Function CellMs(name As String) As Integer
        Dim i As Integer
        Dim oM As Object = iGridLibrary.CurRow.Cells(name).Value
        If IsNothing(oM) OrElse IsDBNull(oM) Then
            i = 0
        Else
            i = CInt(Val(oM.ToString))
        End If
        Return i
    End Function

    Private Sub SaveVideoMarks()
        Const errMessage = "The clip marks could not be saved to the database." & vbCrLf &
                           "See the error log for details."

        ' Val turns a non-numeric ID into 0. A False return from the save is reported to the user.
        If Not DBStuff.dbSaveVideoMarks(CInt(Val(iGridLibrary.CurRow.Cells("ID").Text)), LiveTrack) Then
            frmFancyMsgBox.ShowMsg(errMessage, MsgBoxStyle.OkOnly, "DB Error", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Opens the clip editor on the current row's file. The clip end is start plus duration, e.g.
    ''' 5000 + 10000 = 15000 ms. On OK, the new times go to the form fields, the grid row and
    ''' LiveTrack, then to the database.
    ''' </summary>
    Private Sub DoEditClipTime()
        Dim f As frmClipEdit
        Dim irw As iGRow
        Dim iStart As Integer
        Dim iMediaLengthMs As Integer

        Dim iEnd As Integer

        If Not IsNothing(iGridLibrary.CurRow) Then
            iMediaLengthMs = CellMs("video_length")
            iStart = CellMs("video_start")
            Dim iClipLengthMs As Integer = CellMs("video_duration")
            iEnd = iStart + iClipLengthMs

            f = New frmClipEdit

            irw = iGridLibrary.CurRow
            f.MediaPath = BuildFullPath(irw.Cells("FilePath").Text, irw.Cells("FileName").Text)
            irw = Nothing
            f.Muted = bMutePlayer
            ' The editor receives the row's full length, and on OK that length is read back from
            ' the editor and stored in the row.
            f._MaxLengthMs = iMediaLengthMs

            f.tsStartTime = New TimeSpan(0, 0, 0, 0, iStart)
            f.tsEndTime = New TimeSpan(0, 0, 0, 0, iEnd)
            f.ShowDialog(Me)
            If f.DialogResult = Windows.Forms.DialogResult.OK Then
                tsClipStartTime = f.tsStartTime
                tsClipEndTime = f.tsEndTime

                ' The current row is checked again because the grid may have changed while the
                ' dialog was open.
                If Not IsNothing(iGridLibrary.CurRow) Then
                    iMediaLengthMs = f._MaxLengthMs

                    iGridLibrary.CurRow.Cells("video_length").Value = iMediaLengthMs

                    ' video_start is stored as TotalMilliseconds and video_duration as end minus
                    ' start. CellMs turns both back into integers when they are read.
                    iGridLibrary.CurRow.Cells("video_start").Value = tsClipStartTime.TotalMilliseconds
                    iGridLibrary.CurRow.Cells("video_duration").Value = tsClipEndTime.TotalMilliseconds - tsClipStartTime.TotalMilliseconds

                    LiveTrack.DurationAnalyze = iMediaLengthMs
                    LiveTrack.ClipStart = tsClipStartTime
                    LiveTrack.ClipEnd = tsClipEndTime

                    SaveVideoMarks()
                End If
            End If
            f.Dispose()

            ' The main form is reactivated and the grid refocused after the modal editor closes.
            Activate()
            FocusGrid()
        End If

    End Sub

End Class
End Namespace
