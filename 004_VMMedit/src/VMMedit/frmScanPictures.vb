' Lets the user pick a source folder, then walks every folder beneath it, finds JPEG, JFIF, BMP
' and PNG images and adds one database row per rule for each image. cmdOK_Click checks the path
' and calls RunWizard, which calls RunScan; RunScan resets the counters and calls Recurse. Recurse
' first collects all folders into myFolders, then calls FillFilesList for each folder it can read.
' Each image takes its rules from a companion ".xml" file, or else from a default rule built from
' its path. The scan runs on the UI thread, and Application.DoEvents lets Cancel or closing the
' form set bWizardCancel, which the loops check once per folder.
Imports System.IO
Imports QUAMENORules

Namespace VMMedit
Public Class frmScanPictures

  Public sScanPath As String
  Public bDirty As Boolean = False
  '**** Wizard variables:
  Dim bWizardCancel As Boolean = False
  '**** controls refreshing of wizard UI
  Dim bWizardRefresh As Boolean = False
  '**** flag to let the Cancel button know when everyone is done
  Dim bWizardDone As Boolean = True

  ''' <summary>
  ''' Work list of folders to scan; Recurse appends subfolders to it while it walks the list by
  ''' index.
  ''' </summary>
  Dim myFolders As New ArrayList
  ''' <summary>
  ''' Receives the folder name once for every rule row added.
  ''' </summary>
  Dim myExpressFiles As New ArrayList
  Dim iFileCount As Integer = 0
  ''' <summary>
  ''' Adds up the positive AddRow results and feeds the "new files" labels.
  ''' </summary>
  Dim iNewFileCount As Integer = 0
  Dim iErrorCount As Integer = 0
  Dim bCloseWhenDone As Boolean = False
  Dim sLastPath As String = ""

  ''' <summary>
  ''' With no scan running this closes the form; during a scan it only sets the flag, which Recurse
  ''' checks before the next folder.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    '**** If not wizard, then close
    If bWizardDone Then
      Me.Close()
    End If
    bWizardCancel = True
  End Sub

  ''' <summary>
  ''' Closing during a scan is refused and turned into a cancel; cmdOK_Click then closes the form
  ''' when RunWizard returns, because bCloseWhenDone is set.
  ''' </summary>
  Private Sub ScanForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If Not bWizardDone Then
      bWizardCancel = True
      bCloseWhenDone = True
      e.Cancel = True
    End If
  End Sub

  Private Sub RunWizard()
    '**** Fire wizard to work...
    frmMain.sbText.Text = "Scanning folders for media..."
    RunScan()
    ' The status text is kept when there were errors, so the error count RunScan wrote stays
    ' visible.
    If iErrorCount = 0 Then sbText.Text = ""
    '**** Change Cancel button to Close text
    cmdCancel.Text = "Close"
    bWizardDone = True
    frmMain.sbText.Text = ""
  End Sub

  Private Sub RunScan()
    Application.DoEvents()
    myFiles = Nothing
    myFiles = New clsFiles
    '**** Setup a dummy object so that form gets loaded and it does not make
    '**** visible lag the first time the object is loaded later on in a thread
    Dim myFile As clsFile = New clsFile
    ' Cleared before Recurse so that Cancel and FormClosing know a scan is in progress.
    bWizardDone = False
    iFileCount = 0
    iErrorCount = 0
    Recurse(sScanPath, myFiles)
    If bWizardCancel Then
      lblFolders.Text = "Canceled."
      lblFiles.Text = CStr(iFileCount)
      lblNewFiles.Text = FormatCount(iNewFileCount)
    Else
      lblFolders.Text = CStr(myFolders.Count) & " folders."
      lblFiles.Text = CStr(iFileCount)
      lblNewFiles.Text = FormatCount(iNewFileCount)
      sbProgress.Value = 100
    End If
    If iErrorCount > 0 Then
      sbText.Text = CStr(iErrorCount) & " file(s) could not be added. See the error log for details."
    End If
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' Builds the label text, for example 0 gives an empty string, 1 gives "1 new file" and 7 gives
  ''' "7 new files".
  ''' </summary>
  Private Function FormatCount(ByVal count As Integer) As String
    Select Case count
      Case 0
        FormatCount = ""
      Case 1
        FormatCount = "1 new file"
      Case Else
        FormatCount = CStr(count) & " new files"
    End Select
  End Function

  Public Sub Recurse(ByVal folder As String, ByRef varFiles As clsFiles)
    Dim iFolderIndex As Integer = 0
    Dim asFolders() As String
    Dim iFoldersDone As Integer = 0

    myFolders.Clear()
    '**** Add top-level folder
    myFolders.Add(folder)
    sbProgress.Value = 0
    lblFolders.Text = "Reading folders..."
    sbText.Text = "Analyzing folder structure..."
    Application.DoEvents()
    '**** Enumerate through all subfolders
    While Not iFolderIndex = myFolders.Count
      If bWizardCancel Then Exit Sub
      Try
        asFolders = Directory.GetDirectories(CStr(myFolders(iFolderIndex)))
        myFolders.AddRange(asFolders)
      Catch ex As Exception
        '**** Just skip
      Finally
        '**** goto next folder
        iFolderIndex += 1
      End Try
      '**** Update UI
      If iFolderIndex < 100 Then
        If iFolderIndex Mod 10 = 0 Then
          bWizardRefresh = True
        End If
      Else
        If iFolderIndex Mod 25 = 0 Then
          bWizardRefresh = True
        End If
      End If
      If bWizardRefresh Then
        bWizardRefresh = False
        lblFolders.Text = "Reading folders..." & CStr(iFolderIndex)
        Application.DoEvents()
      End If
    End While
    ' Sorting makes the second phase visit folders in path order, not in discovery order.
    myFolders.Sort()
    bWizardRefresh = False
    sbProgress.Visible = True
    sbText.Text = "Processing media files..."
    For Each sFolder As String In myFolders
      If bWizardCancel Then Exit Sub
      Dim Files As String()
      Dim bIsOkay As Boolean = True
      Dim percent As Integer

      '**** See if user has permissions to this folder
      Try
        ' Files is only a probe for read access; FillFilesList lists the files itself.
        Files = Directory.GetFiles(sFolder)
      Catch ex As Exception
        '**** No, just skip
        bIsOkay = False
      End Try
      If bIsOkay Then
        FillFilesList(sFolder, varFiles)
      End If

      '**** Update file progress
      percent = CInt(((iFoldersDone * 1.0) / (iFolderIndex * 1.0)) * 100)
      sbProgress.Value = percent
      iFoldersDone += 1
      ' Under 100 this refreshes at multiples of 10 and also at 25 and 75; from 100 on it
      ' refreshes only at multiples of 25.
      If iFoldersDone < 100 AndAlso iFoldersDone Mod 10 = 0 Then
        bWizardRefresh = True
      ElseIf iFoldersDone > 9 AndAlso iFoldersDone Mod 25 = 0 Then
        bWizardRefresh = True
      End If
      '**** Update UI
      If bWizardRefresh Then
        bWizardRefresh = False
        lblFolders.Text = "Scanning folder " & CStr(iFoldersDone) & " of " & CStr(iFolderIndex)
        lblFiles.Text = CStr(iFileCount)
        lblNewFiles.Text = FormatCount(iNewFileCount)
        Application.DoEvents()
      End If
    Next
    Application.DoEvents()
  End Sub

  Public Sub FillFilesList(ByVal folder As String, ByRef varFiles As clsFiles)
    Dim iCount As Integer = 0
    Dim iResponse As Integer
    Dim sExt As String
    Dim asExts As String() = New String() {"*.jpg", "*.jfif", "*.bmp", "*.png"}

    If folder <> "" Then
      '**** Go through each directory for supported image formats
      For Each sExt In asExts
        Dim asFiles As String() = Directory.GetFiles(folder, sExt)
        Dim sNext As String
        For Each sNext In asFiles
          Try
            Dim myFile As New clsFile
            myFile.Path = folder
            myFile.Name = Path.GetFileName(sNext)
            Dim oFSO As IO.FileInfo = New IO.FileInfo(myFile.FullPath)
            myFile.GetFSO(oFSO)
            '**** Now, look for a companion XML rules file
            Dim lstRuleXMLs As New List(Of String)
            ' The companion file is the full image name plus ".xml", for example "a.jpg.xml". Each
            ' /QUAMENO/Rule element becomes one rule string, and any failure logs the error and
            ' empties the list so that the default rule is used instead.
            Try
              If File.Exists(oFSO.FullName & ".xml") Then
                '**** data to extract
                Dim doc As New Xml.XmlDocument
                ' Without a resolver, the load does not fetch external DTDs or entities.
                doc.XmlResolver = Nothing
                doc.Load(oFSO.FullName & ".xml")
                '**** Extract each rule for this file
                For Each node As Xml.XmlElement In doc.SelectNodes("/QUAMENO/Rule")
                  Dim nodeRule As New Rule(node)
                  nodeRule.File = oFSO.FullName
                  lstRuleXMLs.Add(node.OuterXml)
                Next
              End If
            Catch ex As Exception
              modCommon.LogError(ex, "frmScanPictures: companion XML " & oFSO.FullName)
              lstRuleXMLs.Clear()
            End Try

            '**** Handle case when file has no rules
            If lstRuleXMLs.Count = 0 Then
              ' If() falls back to the file's existing RuleXML when the path-based rule comes back
              ' as Nothing.
              Dim sNewDefaultRuleXml As String = CStr(CreateRuleFromPath(myFile.FullPath))
              lstRuleXMLs.Add(If(sNewDefaultRuleXml, myFile.RuleXML))
            End If

            '**** Add EACH rule into the array
            For Each sRule As String In lstRuleXMLs
              myFile.RuleXML = sRule
              iResponse = DBStuff.AddRow(myFile)
              myExpressFiles.Add(folder)
              iCount += 1
              iFileCount += 1
            Next
            ' iResponse holds the result of the last AddRow in the loop above.
            If iResponse > 0 Then
              iNewFileCount += iResponse
            End If
          Catch ex As Exception
            ' A failure on one image is logged and counted, and the scan goes on with the next
            ' image.
            modCommon.LogError(ex, "frmScanPictures: " & sNext)
            iErrorCount += 1
          End Try
        Next
      Next
    End If
    ' iFileCount covers the whole scan, so bDirty turns on once any image has been counted, even
    ' when this folder added none.
    If iFileCount > 0 Then
      bDirty = True
    End If
  End Sub

  ''' <summary>
  ''' Splits the path on backslash and the platform separator. It checks parts from index 1 up to
  ''' the third from last, and the first part that _fields.IsField accepts becomes a field whose
  ''' value is the next part, matched case-insensitively. For "C:\Photos\Album\Summer\img.jpg" it
  ''' checks only "Photos" and "Album", so the value is always a folder name and never the file
  ''' name. With no match, the rule holds only its File.
  ''' </summary>
  Public Function CreateRuleFromPath(ByVal path As String)
    '**** Use the core rules for this
    Dim newRule As Rule = New Rule
    newRule.File = path
    Dim kw() As String = path.Split("\"c, IO.Path.DirectorySeparatorChar)
    Dim i As Integer
    For i = 1 To kw.Length - 3
      If _fields.IsField(kw(i)) Then
        Value.doc = newRule.doc
        newRule.Add(kw(i), New Value(kw(i + 1), ValueCompareType.CaseIgnoreMatch))
        newRule.CalcRegularExpression()
        Exit For
      End If
    Next
    Return newRule.toXML()
  End Function

  ''' <summary>
  ''' A cancelled dialog, an empty selection or the same path leaves the text as it is; a new path
  ''' is checked again at once.
  ''' </summary>
  Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
    Dim sOldPath As String = txtSourcePath.Text

    FolderBrowser.ShowNewFolderButton = False
    If FolderBrowser.ShowDialog() <> DialogResult.OK OrElse FolderBrowser.SelectedPath = "" Then
      txtSourcePath.Focus()
    ElseIf FolderBrowser.SelectedPath = sOldPath Then
      txtSourcePath.Focus()
    Else
      txtSourcePath.Text = FolderBrowser.SelectedPath
      CheckSourcePath()
    End If
  End Sub

  Private Sub frmScan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    sbProgress.Visible = False
    CheckSourcePath()
    sbText.Text = ""
    lblFolders.Text = ""
    lblFiles.Text = ""
    lblNewFiles.Text = ""
  End Sub

  Private Sub CheckSourcePath()
    Dim sCheckPath As String

    ' A trailing directory separator is added only when the text is longer than one character.
    ' The check below uses the amended text.
    If txtSourcePath.Text.Length > 1 Then If Not txtSourcePath.Text.EndsWith(Path.DirectorySeparatorChar) Then txtSourcePath.Text &= Path.DirectorySeparatorChar
    sCheckPath = txtSourcePath.Text
    If sCheckPath = "" Then
      bSourceOnline = False
    Else
      bSourceOnline = Directory.Exists(sCheckPath)
    End If
    ' An invalid path shows the error icon, clears the shared sSourcePath and resets the browser's
    ' starting folder.
    If bSourceOnline = False Then
      pbStatus.Image = ImageList1.Images(1)
      sbText.Text = sCheckPath & " is an invalid directory"
      sSourcePath = ""
      '??? TO MAKE BROWSE BUTTON START AT THE RIGHT PLACE
      FolderBrowser.SelectedPath = "c:\"
    Else
      pbStatus.Image = ImageList1.Images(0)
      sbText.Text = "Ready to scan..."
      '??? TO MAKE BROWSE BUTTON START AT THE RIGHT PLACE
      sSourcePath = sCheckPath
      FolderBrowser.SelectedPath = sCheckPath
    End If
  End Sub

  ''' <summary>
  ''' A change from sLastPath clears the status icon before the path is checked again.
  ''' </summary>
  Private Sub txtSourcePath_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSourcePath.Validated
    If txtSourcePath.Text <> sLastPath Then
      DoClear()
    End If
    CheckSourcePath()
  End Sub

  Private Sub DoClear()
    pbStatus.Image = Nothing
  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Dim sPath As String = txtSourcePath.Text

    ' The path is checked again here because the text may have been edited since the last
    ' validation.
    If Directory.Exists(sPath) Then
      sScanPath = sPath
      sSourcePath = sPath
      ' Hides the inputs so the path cannot change during the scan, which runs to completion
      ' before the next line.
      txtSourcePath.Enabled = False
      cmdBrowse.Visible = False
      cmdOK.Visible = False
      RunWizard()
      If bAutoFireWizard OrElse bCloseWhenDone Then
        Me.Close()
      End If
    Else
      sScanPath = ""
    End If
  End Sub


End Class
End Namespace
