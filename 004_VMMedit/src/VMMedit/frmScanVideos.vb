' Lets the user choose a folder, checks that it exists, and then walks its folder tree
' breadth-first, passing each .wmv, .avi and .mp4 file to myVideos.Integrate while counting the
' files found and the new entries reported. cmdOK_Click calls RunWizard, which calls RunScan,
' which calls Recurse, which calls FillFilesList for each folder whose files can be listed.
' Application.DoEvents calls keep the form responsive during the scan, so Cancel and closing the
' form can only set bWizardCancel. Recurse checks that flag before each folder. A close requested
' mid-scan is held in bCloseWhenDone until cmdOK_Click closes the form after RunWizard returns.
Imports System.IO
Imports QUAMENORules

Namespace VMMedit
Public Class frmScanVideos
    Public sScanPath As String
    Public bDirty As Boolean = False
    Private bWizardCancel As Boolean = False
    Private bWizardRefresh As Boolean = False
    ''' <summary>
    ''' Starts True so that Cancel closes the form before any scan has run; RunScan sets it False
    ''' and RunWizard sets it True again.
    ''' </summary>
    Private bWizardDone As Boolean = True
    ''' <summary>
    ''' Holds every folder found by Recurse; Recurse clears it first, and RunScan shows its count as
    ''' the folder total.
    ''' </summary>
    Dim myFolders As New ArrayList
    Dim myExpressFiles As New ArrayList
    Dim iFileCount As Integer = 0
    Dim iNewFileCount As Integer = 0
    Dim bCloseWhenDone As Boolean = False
    Dim sLastPath As String = ""

#Region "Form"

    ''' <summary>
    ''' With no scan running the form closes; during a scan only the flag is set, and Recurse stops
    ''' at its next check.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If bWizardDone Then
            Me.Close()
        End If
        bWizardCancel = True
    End Sub

    Private Sub ScanForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while a scan runs; bCloseWhenDone makes cmdOK_Click close the form
        ' once RunWizard returns.
        If Not bWizardDone Then
            bWizardCancel = True
            bCloseWhenDone = True
            'Ok, we are going to cancel and hope that the current operation aborts
            'and that routine should close the form when done.
            e.Cancel = True
        End If
    End Sub
#End Region

#Region "Wizard Functions"
    Private Sub RunWizard()
        frmMain.sbText.Text = "Scanning folders for video files..."

        RunScan()
        sbText.Text = ""

        ' Once the scan has finished, the button reads Close and bWizardDone lets the next click
        ' close the form.
        cmdCancel.Text = "Close"
        bWizardDone = True

        frmMain.sbText.Text = ""
    End Sub

    Private Sub RunScan()
        Application.DoEvents()
        ' myFiles is replaced with a fresh clsFiles, so each scan fills an empty collection that
        ' is passed into Recurse.
        myFiles = Nothing
        myFiles = New clsFiles
        Dim myFile As New clsFile
        bWizardDone = False

        iFileCount = 0
        Recurse(sScanPath, myFiles)

        ' A canceled scan leaves the progress bar where it stopped; a finished scan forces it to
        ' 100.
        If bWizardCancel Then
            lblFolders.Text = "Canceled."
            lblFiles.Text = CStr(iFileCount)
            lblNewFiles.Text = FormatCount(iNewFileCount)
        Else
            lblFolders.Text = myFolders.Count & " folders."
            lblFiles.Text = CStr(iFileCount)
            lblNewFiles.Text = FormatCount(iNewFileCount)
            sbProgress.Value = 100
        End If

        Application.DoEvents()
    End Sub

    Private Function FormatCount(ByVal count As Integer) As String
        ' Example: 0 gives an empty label, 1 gives "1 new file" and 3 gives "3 new files".
        Select Case count
            Case 0
                Return ""
            Case 1
                Return "1 new file"
            Case Else
                Return count & " new files"
        End Select
    End Function

#End Region

#Region "File Processing"
    ''' <summary>
    ''' Works in two phases: it first collects the whole folder tree into myFolders so the total is
    ''' known, then reads the files of each folder with a percentage against that total.
    ''' </summary>
    Sub Recurse(ByVal folder As String, ByRef varFiles As clsFiles)

        Dim iFolderIndex As Integer = 0
        Dim asSubFolders() As String
        Dim iFoldersDone As Integer = 0

        myFolders.Clear()
        myFolders.Add(folder)
        sbProgress.Value = 0

        lblFolders.Text = "Reading folders..."
        sbText.Text = "Analyzing folder structure..."
        Application.DoEvents()
        ' Breadth-first walk: subfolders are appended to myFolders while it is being read, and
        ' iFolderIndex indexes the next folder to expand. The loop ends when no folder is left
        ' unexpanded, so iFolderIndex then equals the total folder count used for the progress
        ' percentage.
        Do Until iFolderIndex = myFolders.Count
            If bWizardCancel = True Then Exit Sub

            Try
                ' A folder that cannot be listed is skipped by the empty Catch, and Finally still
                ' advances the index, so the loop cannot stall on it.
                asSubFolders = Directory.GetDirectories(CStr(myFolders.Item(iFolderIndex)))
                myFolders.AddRange(asSubFolders)
            Catch ex As Exception
            Finally
                iFolderIndex += 1
            End Try

            ' The label is refreshed every 10 folders below 100 and every 25 after that, for
            ' example at 90, 100, 125 and 150, which limits DoEvents calls on large trees.
            If iFolderIndex < 100 AndAlso iFolderIndex Mod 10 = 0 Then
                bWizardRefresh = True
            ElseIf iFolderIndex > 99 AndAlso iFolderIndex Mod 25 = 0 Then
                bWizardRefresh = True
            End If

            If bWizardRefresh = True Then
                bWizardRefresh = False
                lblFolders.Text = "Reading folders..." & iFolderIndex
                Application.DoEvents()
            End If
        Loop
        ' Sorted so that folders are processed in path order instead of discovery order.
        myFolders.Sort()
        bWizardRefresh = False
        sbProgress.Visible = True
        sbText.Text = "Processing files..."
        For Each myFolder As String In myFolders
            If bWizardCancel = True Then Exit Sub
            Dim result As Boolean = True
            Try
                ' The listing only tests whether the folder's files can be read. A failure skips
                ' FillFilesList, which has no Try of its own and would otherwise end the scan with
                ' an exception.
                Dim MyFiles2() As String = Directory.GetFiles(myFolder)
            Catch ex As Exception
                result = False
            End Try

            If result = True Then
                FillFilesList(myFolder, varFiles)
            End If

            ' Worked before iFoldersDone is incremented, so the bar stays below 100 until RunScan
            ' sets it. Example: with 40 folders, the tenth folder gives 9 / 40 * 100 = 22.5, which
            ' CInt rounds to 22.
            Dim pct As Integer = CInt(iFoldersDone / iFolderIndex * 100)
            sbProgress.Value = pct
            iFoldersDone += 1
            ' Below 100 both branches can match, so refreshes happen at multiples of 10 and also
            ' at 25 and 75; after that only at multiples of 25.
            If iFoldersDone < 100 AndAlso iFoldersDone Mod 10 = 0 Then
                bWizardRefresh = True
            ElseIf iFoldersDone > 9 AndAlso iFoldersDone Mod 25 = 0 Then
                bWizardRefresh = True
            End If

            If bWizardRefresh = True Then
                bWizardRefresh = False
                lblFolders.Text = "Scanning folder " & iFoldersDone & " of " & iFolderIndex
                lblFiles.Text = CStr(iFileCount)
                lblNewFiles.Text = FormatCount(iNewFileCount)

                Application.DoEvents()
            End If
        Next myFolder
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs one GetFiles call per extension pattern and builds a clsVideo for each match with empty
    ''' resolution and clip bounds, marked valid and dirty.
    ''' </summary>
    Public Sub FillFilesList(ByVal folder As String, ByRef varFiles As clsFiles)
        Dim count As Integer = 0

        If folder <> "" Then
            Dim iAdded As Integer
            Dim filters() As String = {"*.wmv", "*.avi", "*.mp4"}
            For Each filter As String In filters
                For Each childVideo As String In Directory.GetFiles(folder, filter)
                    Dim myFolder As String = folder
                    If myFolder.EndsWith("\") Then myFolder = myFolder.TrimEnd(New Char() {"\"c})

                    Dim myVideo As New clsVideo
                    myVideo.Valid = True
                    myVideo.FullPath = childVideo
                    myVideo.Resolution = ""
                    myVideo.clip_start = ""
                    myVideo.clip_end = ""
                    myVideo.Dirty = True

                    count += 1
                    iFileCount += 1
                    ' iFileCount counts every file seen, while only the positive count returned by
                    ' Integrate is added to the new-file total.
                    iAdded = myVideos.Integrate(myVideo)
                    If iAdded > 0 Then
                        iNewFileCount += iAdded
                    End If
                Next childVideo
            Next filter
        End If

        ' iFileCount accumulates over the scan, so once any video has been found, every later call
        ' sets bDirty as well.
        If iFileCount > 0 Then
            bDirty = True
        End If

    End Sub

    ''' <summary>
    ''' Splits the path on both separators and adds a condition for the first element that _fields
    ''' recognises, using the next element as its value. The loop runs from 1 to Length - 3 so the
    ''' first element and the file name are never tested and items(i + 1) always exists. Example:
    ''' "c:\Genre\Drama\clip.avi" gives four items, only "Genre" is tested, and a match yields Genre
    ''' = Drama. Returns the rule as XML.
    ''' </summary>
    Public Function CreateRuleFromPath(ByVal path As String) As Object
        Dim myRule As New QUAMENORules.Rule
        myRule.File = path
        Dim items() As String = path.Split(New Char() {"\"c, IO.Path.DirectorySeparatorChar})

        For i As Integer = 1 To items.Length - 3
            If _fields.IsField(items(i)) Then
                ' Value.doc is assigned through the type to the rule's document before the Value
                ' is constructed.
                QUAMENORules.Value.doc = myRule.doc
                myRule.Add(items(i), New QUAMENORules.Value(items(i + 1), QUAMENORules.ValueCompareType.CaseIgnoreMatch))
                myRule.CalcRegularExpression()
                Exit For
            End If
        Next

        Return myRule.toXML()
    End Function

#End Region

#Region "Picture Source & Preview"

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim sPath As String = txtSourcePath.Text

        FolderBrowser.ShowNewFolderButton = False
        ' A canceled dialog, an empty selection or an unchanged folder only returns focus and
        ' skips revalidation.
        If FolderBrowser.ShowDialog() <> DialogResult.OK OrElse FolderBrowser.SelectedPath = "" Then
            txtSourcePath.Focus()
            Exit Sub
        End If

        If FolderBrowser.SelectedPath = sPath Then
            txtSourcePath.Focus()
            Exit Sub
        End If

        txtSourcePath.Text = FolderBrowser.SelectedPath
        CheckSourcePath()
    End Sub

    Private Sub frmScan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sbProgress.Visible = False

        CheckSourcePath()
        sbText.Text = ""

        lblFolders.Text = ""
        lblFiles.Text = ""
        lblNewFiles.Text = ""
    End Sub

    Private Sub CheckSourcePath()
        ' Paths longer than one character get a trailing directory separator, so the text compares
        ' equal to FolderBrowser.SelectedPath set below.
        If txtSourcePath.Text.Length > 1 AndAlso Not txtSourcePath.Text.EndsWith(Path.DirectorySeparatorChar) Then
            txtSourcePath.Text = txtSourcePath.Text & Path.DirectorySeparatorChar
        End If

        Dim sPath As String = txtSourcePath.Text

        ' Sets bSourceOnline and sSourcePath2. An invalid path shows image 1 and resets the
        ' browser to c:\; a valid one shows image 0 and opens the browser there next time.
        If sPath = "" Then
            bSourceOnline = False
        Else
            bSourceOnline = Directory.Exists(sPath)
        End If

        If Not bSourceOnline Then
            pbStatus.Image = Me.ImageList1.Images.Item(1)
            sbText.Text = sPath & " is an invalid directory"
            sSourcePath2 = ""
            FolderBrowser.SelectedPath = "c:\"
        Else
            pbStatus.Image = Me.ImageList1.Images.Item(0)
            sbText.Text = "Ready to scan..."
            sSourcePath2 = sPath
            FolderBrowser.SelectedPath = sPath
        End If

    End Sub

    Private Sub txtSourcePath_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSourcePath.Validated
        ' DoClear only removes the status image, and CheckSourcePath then sets a new one.
        If txtSourcePath.Text <> sLastPath Then
            DoClear()
        End If

        CheckSourcePath()

    End Sub

    Private Sub DoClear()
        pbStatus.Image = Nothing

    End Sub
#End Region

#Region "OK Button"
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sTemp As String = txtSourcePath.Text


        ' On a valid folder the path, browse and OK controls are disabled or hidden, so a scan
        ' cannot be started again from this form. An invalid folder clears sScanPath and leaves
        ' the form open.
        If Directory.Exists(sTemp) Then
            sScanPath = sTemp
            sSourcePath2 = sTemp
            txtSourcePath.Enabled = False
            cmdBrowse.Visible = False
            cmdOK.Visible = False

            RunWizard()
            ' The form closes after the scan when bAutoFireWizard is set or when a close was
            ' requested during it.
            If bAutoFireWizard OrElse bCloseWhenDone Then
                Me.Close()
            End If
        Else
            sScanPath = ""
        End If
    End Sub
#End Region



End Class
End Namespace
