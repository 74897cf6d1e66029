''' <summary>Column grouping of the library grid, as the user groups it: View › Column Groups shows
''' the group box and a column header is dropped on it.</summary>
Public Class GroupingTests

    <Fact>
    Public Sub GroupRowsCountTheirRowsAndFollowTheFilter()
        Editor.OnUi(Sub()
                        Using ed As New Editor
                            ed.Start()
                            Editor.AddFile("C:\Pics\Abba", "gold.jpg", ".jpg")
                            Editor.AddFile("C:\Pics\Queen", "golden.jpg", ".jpg")
                            Editor.AddFile("C:\Pics\Queen", "live.jpg", ".jpg")
                            ed.Frm.DoCheckSetData()
                            Editor.Pump(Function() ed.VisibleFileNames().Length = 3)

                            ed.Click("mnuViewColGroups")
                            ed.Grid.GroupObject.Add("FilePath")
                            Editor.Pump(Function() GroupTexts(ed).Length = 2 AndAlso GroupTexts(ed).All(Function(s) s.EndsWith(") ")))
                            Assert.Equal({"C:\Pics\Abba  (1) ", "C:\Pics\Queen  (2) "}, GroupTexts(ed))

                            ' A group with no row left by the filter is hidden.
                            ed.TypeFilter("txtAnywhere", "LIVE")
                            Assert.Equal({"live.jpg"}, ed.VisibleFileNames())
                            Assert.Equal({"C:\Pics\Queen  (1) "}, GroupTexts(ed))
                        End Using
                    End Sub)
    End Sub

    Private Shared Function GroupTexts(ed As Editor) As String()
        Return ed.Grid.Rows.Cast(Of TenTec.Windows.iGridLib.iGRow).
            Where(Function(r) r.Visible AndAlso r.Type = TenTec.Windows.iGridLib.iGRowType.AutoGroupRow).
            Select(Function(r) r.RowTextCell.Text).ToArray()
    End Function

End Class
