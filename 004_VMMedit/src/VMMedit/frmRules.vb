Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports TenTec.Windows.iGridLib

Namespace VMMedit
Public Class frmRules
    Public _rule As QUAMENORules.Rule = Nothing
    Dim DropDownCompare As New iGDropDownList
    Public iEditCount As Integer = 0

    Private Sub frmRules_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DropDownCompare.Items.Add("equals")
        DropDownCompare.Items.Add("contains")
        PrepareRulesGrid()

        ' A count of 1 shows that file's image. Any other count hides the preview and shows the
        ' count instead. Both branches copy _rule.doc into QUAMENORules.Value.doc.
        If iEditCount = 1 Then
            'show preview image
            If IO.File.Exists(_rule.File) Then
                DoShowPreviewImage(_rule.File)
                lblFIleName.Text = My.Computer.FileSystem.GetName(_rule.File)
            Else
                picPreview.Image = Nothing
                lblFIleName.Text = "File Error"
            End If
            lstFiles.Visible = False
            QUAMENORules.Value.doc = _rule.doc
        Else
            'no setting
            lstFiles.Top = pnlPreview.Top
            pnlPreview.Visible = False
            lstFiles.Visible = True
            lblFIleName.Text = iEditCount & " files selected"
            QUAMENORules.Value.doc = _rule.doc
        End If

        'fill preview
        DoBuildPreview()
    End Sub

    ''' <summary>
    ''' use image loader function +load and display image in preview
    ''' </summary>
    ''' <param name="source"></param>
    Private Sub DoShowPreviewImage(ByVal source As String)

        ' to avoid using mediaplayer control, we can only preview images
        Dim sExt As String = System.IO.Path.GetExtension(source).ToLower()
        ' Video files get no preview, so the picture box stays empty.
        If sExt = ".mp4" OrElse sExt = ".wmv" OrElse sExt = ".avi" Then
            Return
        End If
        ' A file that fails to load leaves the preview blank rather than stopping the dialog.
        Try
            picPreview.Image = modTasks.SafeImageLoad(source)
        Catch ex As Exception
            ' Just leave it blank...
        End Try
    End Sub

    ''' <summary>
    ''' creates labelcaption and textbox in grid to preview/edit properties of file in grid
    ''' </summary>
    Public Sub DoBuildPreview(Optional keepUnfinished As Boolean = False)
        iGridRules.SuspendLayout()
        ' Automatic column resizing is off while rows are rebuilt and is turned back on
        ' afterwards.
        iGridRules.AutoResizeCols = False
        If _rule.Advanced Then
            iGridRules.Cols("EQ").Visible = False
            iGridRules.Cols("Value").Visible = False
            iGridRules.Cols("RegEx").Visible = True
            ' Advanced rules get no sentence preview.
            lblRulePreview.Text = ""
            iGridRules.Cols("data").AutoWidth()
        Else
            iGridRules.Cols("EQ").Visible = True
            iGridRules.Cols("Value").Visible = True
            iGridRules.Cols("RegEx").Visible = False
            lblRulePreview.Text = _rule.toEnglish()
            iGridRules.Cols("Data").AutoWidth()
        End If
        FillGrid(keepUnfinished)

        iGridRules.AutoResizeCols = True
        iGridRules.ResumeLayout()

        iGridRules.Cols.AutoWidth()

        If Not _rule.Advanced Then
            ' This is set after Cols.AutoWidth so that it overrides the automatic width. It scales
            ' with DPI; at 144 DPI the width is 110 * 1.5 = 165.
            iGridRules.Cols("EQ").Width = CInt(110.0F * (FormDpi() / 96.0F)) 'An 'equals'-operator is nowhere near that wide!
        End If
    End Sub

    ''' <summary>
    ''' Me.DeviceDpi, or 96 under Mono, whose Windows Forms lacks DeviceDpi: the missing member
    ''' throws when the method naming it is compiled.
    ''' </summary>
    Private Function FormDpi() As Integer
        Try
            Return ReadDeviceDpi()
        Catch ex As MissingMethodException
            Return 96
        End Try
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function ReadDeviceDpi() As Integer
        Return Me.DeviceDpi
    End Function

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        If Not iGridRules.CurRow Is Nothing Then
            iGridRules.Rows.RemoveAt(iGridRules.CurRow.Index)
            WriteGrid()
        End If
        ' Ends any open edit before the grid is rebuilt. Rows still in progress are kept by
        ' DoBuildPreview(True).
        iGridRules.PerformAction(iGActions.EndEdit)
        DoBuildPreview(True)
    End Sub

    Private Sub btClear_Click(sender As Object, e As EventArgs) Handles btClear.Click
        iGridRules.Rows.Clear()
        WriteGrid()
        DoBuildPreview()
    End Sub

    ''' <summary>
    ''' set up grid columns
    ''' </summary>
    Private Sub PrepareRulesGrid()
        With iGridRules
            .SuspendLayout()
            ' Temporary columns and rows exist only while the default row height is measured, and
            ' are cleared right after.
            .Cols.AddRange(3)
            .Rows.AddRange(3)
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)

            ' Cleanup grid
            .Rows.Clear()
            .Cols.Clear()
            .SingleClickEdit = True

            'Cols
            With .Cols.Add()
                .Key = "Data"
                .Text = "Data"
                .Visible = True
                .Width = 50
                .CellStyle.DropDownControl = _fields.FieldsDrop
            End With

            With .Cols.Add()
                .Key = "EQ"
                .Text = ""
                .Visible = True
                .Width = 80
                .CellStyle.DropDownControl = DropDownCompare
            End With

            'simple rules
            With .Cols.Add()
                .Key = "Value"
                .Text = "Value"
                .Visible = True
                .Width = 50
            End With

            'advanced rules
            With .Cols.Add()
                .Key = "RegEx"
                .Text = "Regular Expression"
                .Width = 50
                .Visible = False
            End With

            .AutoResizeCols = True
            .ResumeLayout()
            .Cols.AutoWidth()
        End With
    End Sub

    ''' <summary>
    ''' choose type of rule in grid - simple or advanced
    ''' </summary>
    Private Sub chkAdvanced_Click(sender As Object, e As EventArgs) Handles chkAdvanced.Click
        ' Click fires after Checked has already toggled. Answering anything but Yes restores the
        ' check and leaves the rule advanced.
        If Not chkAdvanced.Checked Then
            If frmFancyMsgBox.ShowMsg("Do you want to remove advanced rules?" & vbCrLf & "Rules entered or changed in advanced mode will be lost.", MsgBoxStyle.YesNo, "Remove advanced rules", Nothing) <> MsgBoxResult.Yes Then
                chkAdvanced.Checked = True
                Return
            End If
        End If
        If chkAdvanced.Checked Then
            _rule.Advanced = True
        Else
            _rule.Advanced = False
            DropAdvancedConditions()
        End If
        DoBuildPreview()
    End Sub

    ''' <summary>
    ''' converts RE to Value for all fields in the grid
    ''' </summary>
    Private Sub DropAdvancedConditions()
        Dim fields As New System.Collections.Generic.List(Of Xml.XmlElement)

        ' Fields are collected first so that removing nodes does not disturb the node list being
        ' enumerated.
        For Each ruleitem As Xml.XmlElement In _rule.RuleNode.SelectNodes("Field")
            fields.Add(ruleitem)
        Next
        For Each ruleitem As Xml.XmlElement In fields
            ' A field with only RE nodes has nothing left in simple mode, so the whole field is
            ' removed.
            If ruleitem.SelectNodes("Value").Count = 0 Then
                ' A field must have at least one Value node if it has to match; a field without Value nodes is a field removed from the rule
                _rule.RuleNode.RemoveChild(ruleitem)
            Else
                Dim removeList As New System.Collections.Generic.List(Of Xml.XmlNode)
                ' RE nodes are copied to a list before removal for the same reason.
                For Each regex As Xml.XmlNode In ruleitem.SelectNodes("RE")
                    removeList.Add(regex)
                Next
                For Each TemporyNode As Xml.XmlNode In removeList
                    ruleitem.RemoveChild(TemporyNode)
                Next
            End If
        Next
    End Sub

    '<<-- grid stuff

    ''' <summary>
    ''' established allowed values and error checks in grid
    ''' </summary>
    Private Sub iGridRules_BeforeCommitEdit(sender As Object, e As iGBeforeCommitEditEventArgs) Handles iGridRules.BeforeCommitEdit
        If iGridRules.Cols(e.ColIndex).Key = "Data" Then
            ' A null value counts as empty. Empty is accepted without a check so the user can
            ' clear the cell.
            Dim ns As String = If(e.NewValue Is Nothing, "", e.NewValue.ToString).Trim
            If ns = "" Then Return

            Dim s As String = KnownField(ns)
            If s Is Nothing Then
                frmFancyMsgBox.ShowMsg("Not a field name: " & ns & vbCrLf & "Pick a field from the list.", MsgBoxStyle.OkOnly, "Display Rules", Nothing)
                e.Result = iGEditResult.Cancel
                Return
            End If
            ' Replaces the typed text with the list's own spelling, for example "TITLE" becomes
            ' the list entry's casing. Later lookups of the field by name then use one form.
            e.NewValue = s
        End If

        If iGridRules.Cols(e.ColIndex).Key = "RegEx" Then
            Dim s As String = If(e.NewValue Is Nothing, "", e.NewValue.ToString)
            If s = "" Then Return

            Try
                ' The Regex is built only to validate the pattern. An invalid pattern throws
                ' ArgumentException and the edit is cancelled.
                Dim r As Regex = New Regex(s)
            Catch ex As ArgumentException
                frmFancyMsgBox.ShowMsg("This is not a valid regular expression:" & vbCrLf & s & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Regular Expression", Nothing)
                e.Result = iGEditResult.Cancel
            End Try
        End If
    End Sub


    ''' <summary>
    ''' updates rule if 'valid' changes have been made (then DoBuildPreview)
    ''' </summary>
    Private Sub iGridRules_AfterCommitEdit(sender As Object, e As iGAfterCommitEditEventArgs) Handles iGridRules.AfterCommitEdit
        With iGridRules
            Select Case .Cols(e.ColIndex).Key
                Case "Value"
                    WriteGrid()
                    DoBuildPreview(True)

                Case "RegEx"
                    WriteGrid()
                    DoBuildPreview(True)

                Case "Data"
                    ' set DropDownCelType.TypeFlag as you want here
                    .Cells(e.RowIndex, "Value").DropDownControl = _fields(.Cells(e.RowIndex, e.ColIndex).Value)

                    .Cells(e.RowIndex, "Value").Style.TypeFlags = iGCellTypeFlags.DropDownList
                    ' Changes to Data or EQ are written only when the row is complete; clearing the
                    ' field also writes, so its condition leaves the rule. Value and RegEx always
                    ' write, and WriteGrid skips incomplete rows anyway.
                    If RowIsComplete(e.RowIndex) OrElse CStr(.Cells(e.RowIndex, e.ColIndex).Value) = "" Then
                        WriteGrid()
                        DoBuildPreview(True)
                    End If

                Case "EQ"
                    If RowIsComplete(e.RowIndex) Then
                        WriteGrid()
                        DoBuildPreview(True)
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' checks whether name is actual name for a field
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    Private Function KnownField(ByVal name As String) As String
        ' Matching ignores case. Nothing is returned when no list entry matches.
        For Each item As iGDropDownListItem In _fields.FieldsDrop.Items
            Dim s As String = If(item.Value Is Nothing, "", item.Value.ToString)
            If String.Equals(s, name, System.StringComparison.OrdinalIgnoreCase) Then Return s
        Next
        Return Nothing
    End Function

    Private Function RowIsComplete(ByVal rowIndex As Integer) As Boolean
        ' Checks if a rule can be written to the list; if the 
        ' conditions are met
        Dim r As iGRow = iGridRules.Rows(rowIndex)
        ' CStr of an empty cell gives "", so unset cells count as blank.
        If CStr(r.Cells("Data").Value) = "" Then Return False
        If _rule.Advanced Then
            Return CStr(r.Cells("RegEx").Value) <> ""
        Else
            Return CStr(r.Cells("Value").Value) <> ""
        End If
    End Function


    ''' <summary>
    ''' creates rules from grid content
    ''' </summary>
    Private Sub WriteGrid()
        ' The rule is rebuilt from the grid every time. Any row that is not complete is dropped
        ' from the rule.
        _rule.Clear()

        ' Remembers the order in which fields first appear, so the combined expressions are
        ' written in grid order rather than dictionary order.
        Dim dataitems As New Generic.List(Of String)
        Dim dataregexes As New Generic.Dictionary(Of String, Generic.List(Of String))

        For Each row As iGRow In iGridRules.Rows
            If _rule.Advanced Then
                ' If we're in advanced mode, copy regular expressions
                If row.Cells("Data").Value <> "" AndAlso row.Cells("RegEx").Value <> "" Then
                    Dim key As String = row.Cells("Data").Value
                    If Not dataregexes.ContainsKey(key) Then
                        dataitems.Add(key)
                        dataregexes(key) = New Generic.List(Of String)
                    End If
                    dataregexes(key).Add(row.Cells("RegEx").Value)
                End If
            Else
                ' Otherwise, collect all values in rules
                If row.Cells("Data").Value <> "" AndAlso row.Cells("Value").Value <> "" Then
                    ' build the value from the row
                    Dim ComparisonOperator As QUAMENORules.ValueCompareType = QUAMENORules.ValueCompareType.CaseIgnoreMatch
                    ' Anything other than "contains", including an empty cell, is treated as
                    ' equality.
                    If CStr(row.Cells("EQ").Value) = "contains" Then
                        ComparisonOperator = QUAMENORules.ValueCompareType.CaseIgnoreContains
                    End If
                    Dim newValue As New QUAMENORules.Value(row.Cells("Value").Value, ComparisonOperator)
                    ' store rule and values to _rule
                    _rule.Add(row.Cells("Data").Value, newValue)
                End If
            End If
        Next

        ' If we're in advanced mode, convert collected rules to one 
        ' regular expression
        For Each key As String In dataitems
            Dim patterns As Generic.List(Of String) = dataregexes(key)
            ' A single expression is stored unchanged, so it reads back exactly as typed.
            If patterns.Count = 1 Then
                _rule.FieldRegularExpression(key) = patterns.Item(0)
            Else
                Dim bracketed As New Generic.List(Of String)
                For Each regex As String In patterns
                    bracketed.Add("(" & regex & ")")
                Next
                ' Each expression is wrapped in its own group before joining, so each stays a
                ' separate alternative. For example, "^a$" and "b" become "(^a$)|(b)".
                _rule.FieldRegularExpression(key) = String.Join("|", bracketed)
            End If
        Next
    End Sub


    ''' <summary>
    '''  fills the fields in grid according to set rule
    ''' </summary>
    Private Sub FillGrid(Optional ByVal keepUnfinished As Boolean = False)
        ' The rule holds only complete rows. Without this, rows still being typed would vanish
        ' when the grid is rebuilt from the rule.
        Dim unfinished As New Generic.List(Of String())
        If keepUnfinished Then
            For Each row As iGRow In iGridRules.Rows
                Dim data As String() = {row.Cells("Data").Value,
                    row.Cells("EQ").Value, row.Cells("Value").Value,
                    row.Cells("RegEx").Value}
                ' The EQ column is ignored here because the blank trailing row always has
                ' "equals". Counting it would re-add that row each time.
                If data(0) <> "" OrElse data(2) <> "" OrElse data(3) <> "" Then
                    'row was in progress
                    If Not RowIsComplete(row.Index) Then unfinished.Add(data)
                End If
            Next
        End If
        iGridRules.Rows.Clear()

        ' In advanced mode each field gets one row holding its combined expression. Two rows for
        ' the same field come back as one row after WriteGrid and FillGrid.
        For Each item As String In _rule.Fields
            If _rule.Advanced Then
                Dim NewRow As iGRow = iGridRules.Rows.Add()
                NewRow.Cells("Data").Value = item
                NewRow.Cells("RegEx").Value = _rule.FieldRegularExpression(item)
            Else
                For Each fieldValue As QUAMENORules.Value In _rule.FieldValues(item)
                    Dim NewRow As iGRow = iGridRules.Rows.Add()
                    NewRow.Cells("Data").Value = item
                    If fieldValue.Compare = QUAMENORules.ValueCompareType.CaseIgnoreMatch Then
                        NewRow.Cells("EQ").Value = "equals"
                    Else
                        NewRow.Cells("EQ").Value = "contains"
                    End If
                    NewRow.Cells("Value").Value = fieldValue.a

                    NewRow.Cells("Value").DropDownControl = _fields(item)
                    NewRow.Cells("Value").Style.TypeFlags = iGCellTypeFlags.DropDownList
                Next
            End If
        Next

        For Each row As String() In unfinished
            ' Re-add rows that were in progress
            Dim NewRow As iGRow = iGridRules.Rows.Add()
            NewRow.Cells("Data").Value = row(0)
            ' Restored rows default to "equals", the same as the trailing row.
            NewRow.Cells("EQ").Value = If(row(1) = "", "equals", row(1))
            NewRow.Cells("Value").Value = row(2)
            NewRow.Cells("RegEx").Value = row(3)
            If row(0) <> "" Then
                NewRow.Cells("Value").DropDownControl = _fields(row(0))
                NewRow.Cells("Value").Style.TypeFlags = iGCellTypeFlags.DropDownList
            End If
        Next

        ' add an empty row for a (hopefully) complete rule to be added
        iGridRules.Rows.Add().Cells("EQ").Value = "equals"
    End Sub

    Private Sub chkAdvanced_Validating(sender As Object, e As CancelEventArgs) Handles chkAdvanced.Validating

    End Sub

    Private Sub frmRules_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The image is detached from the picture box before disposal, so the control never holds a
        ' disposed image.
        Dim i As Image = picPreview.Image
        picPreview.Image = Nothing
        If Not i Is Nothing Then i.Dispose()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
End Namespace
