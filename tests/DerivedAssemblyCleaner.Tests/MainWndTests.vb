Imports System.Reflection
Imports DerivedAssemblyCleaner

''' <summary>
''' Drives MainWnd as the program shows it, against the Inventor stand-in, on projects and parts
''' made in a temporary folder.
''' </summary>
Public Class MainWndTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so tests share no project
    ''' or part files; Dispose deletes it with everything under it.
    ''' </summary>
    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The window is built before the constructor body writes any files, and is shown only at the
    ''' end of New, once the files and INVENTOR_PROJECTS exist.
    ''' </summary>
    Private ReadOnly oWnd As New MainWnd()

    Public Sub New()
        ' Alpha comes first by name, so it is active until one is chosen.
        Write("projects/Alpha.ipj", "Workspace=../alpha")
        ' Beta alone has a workgroup and a library, so its scan reaches beta, shared and lib;
        ' folders resolve against the projects folder, so ../shared becomes shared under strRoot.
        Write("projects/Beta.ipj", "Workspace=../beta", "Workgroup=Shared,../shared", "Library=Lib,../lib")
        ' Gone.ipt is never written, so Alpha's single part has a link whose source is missing.
        Write("alpha/Lone.ipt", "DerivedPart=Gone.ipt")
        Write("beta/Bracket.ipt", "DerivedPart=Source.ipt", "Part Number=P-1")
        Write("beta/Source.ipt", "Stock Number=S-1")
        ' Frame.iam is written empty; it only has to exist as the source that Deep and Plate
        ' derive from.
        Write("beta/Frame.iam")
        ' Old.ipt lies under OldVersions and, like Source.ipt with no derived line, is absent from
        ' the four rows the tests expect for Beta.
        Write("beta/OldVersions/Old.ipt", "DerivedPart=../Source.ipt")
        Write("beta/sub/Deep.ipt", "DerivedAssembly=../Frame.iam", "Stock Number=ST-9")
        Write("shared/Plate.ipt", "DerivedAssembly=../beta/Frame.iam", "Part Number=PL-2", "Stock Number=ST-2")
        ' Missing.ipt is never written, so re-applying this link throws and its row is expected to
        ' turn red.
        Write("lib/Broken.ipt", "DerivedPart=Missing.ipt")
        ' FileLocations reads this variable on every call, so it must be set before Show.
        Environment.SetEnvironmentVariable("INVENTOR_PROJECTS", Dir("projects"))
        oWnd.Show()
        ' DoEvents lets the window handle its pending messages before a test reads its controls.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The closing test closes the window itself, so a second Close is skipped.
        If Not oWnd.IsDisposed Then oWnd.Close()
        ' The recursive delete also removes ActiveProject.txt and any folders a test wrote.
        Directory.Delete(strRoot, True)
    End Sub

    Private Function Dir(ByVal strName As String) As String
        Return Path.Combine(strRoot, strName)
    End Function

    Private Sub Write(ByVal strName As String, ByVal ParamArray strLines As String())
        Directory.CreateDirectory(Path.GetDirectoryName(Dir(strName)))
        File.WriteAllLines(Dir(strName), strLines)
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex runs the window's selection handling; a piece such as "Alpha" still
    ''' matches the item carrying the active suffix.
    ''' </summary>
    Private Sub Choose(ByVal strProject As String)
        For i As Integer = 0 To oWnd.cbProjectPath.Items.Count - 1
            If CStr(oWnd.cbProjectPath.Items(i)).Contains(strProject) Then oWnd.cbProjectPath.SelectedIndex = i
        Next
        Application.DoEvents()
    End Sub

    ' Each row as "name|folder|checked|color", in the order shown.
    Private Function Rows() As String()
        ' SubItems 1 and 2 are the name and folder columns; BackColor.Name is "Window" for a row
        ' whose colour was never set.
        Return oWnd.lvPartData.Items.Cast(Of ListViewItem)().Select(Function(r) _
            String.Join("|", r.SubItems(1).Text, r.SubItems(2).Text, r.Checked, r.BackColor.Name)).ToArray()
    End Function

    Private Function Row(ByVal strName As String) As String
        ' Single throws unless exactly one row has that name.
        Return Rows().Single(Function(r) r.StartsWith(strName + "|"))
    End Function

    Private Function ActiveProject() As String
        ' This throws until the window has written a project into the record.
        Return File.ReadAllText(Dir("projects/ActiveProject.txt"))
    End Function

    ' Runs the action on the newest open form of type T once a modal dialog shows it.
    Private Sub WhenShown(Of T As Form)(ByVal oAction As Action(Of T))
        ' A modal dialog blocks the click that opens it, so a timer, ticking inside the dialog's
        ' message loop, acts on it instead; it must be started before that click.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    Dim oForm As T = Application.OpenForms.OfType(Of T)().LastOrDefault()
                                    ' The dialog may not be listed or visible yet, so the timer
                                    ' keeps ticking until it is.
                                    If oForm Is Nothing OrElse Not oForm.Visible Then Return
                                    ' Stopping before the action keeps it from running a second
                                    ' time while the action pumps messages.
                                    oTimer.Stop()
                                    oAction(oForm)
                                End Sub
        oTimer.Start()
    End Sub

    <Fact>
    Public Sub Load_ListsProjectsAfterThePromptAndMarksTheActiveOne()
        ' Beta sorts ahead of Alpha after the prompt; Alpha is marked active because it sorts
        ' first and no record exists yet.
        Assert.Equal({"Please select a project file...", Dir("projects/Beta.ipj"),
                      Dir("projects/Alpha.ipj") + " --- (ACTIVE PROJECT)"},
                     oWnd.cbProjectPath.Items.Cast(Of String)().ToArray())
        ' Index 0 is the prompt, so nothing is scanned and no rows are listed at start.
        Assert.Equal(0, oWnd.cbProjectPath.SelectedIndex)
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub ChoosingAProject_MakesItActiveAndListsItsDerivedParts()
        Choose("Beta")

        Assert.Equal(Dir("projects/Beta.ipj"), ActiveProject())
        ' "Window" is the list's own colour: no row colour is set yet.
        Assert.Equal({"Bracket.ipt|" + Dir("beta") + "|True|Window",
                      "Broken.ipt|" + Dir("lib") + "|True|Window",
                      "Deep.ipt|" + Dir(Path.Combine("beta", "sub")) + "|True|Window",
                      "Plate.ipt|" + Dir("shared") + "|True|Window"},
                     Rows().OrderBy(Function(r) r).ToArray())
        ' Four of the six .ipt files under Beta's folders are counted: Source.ipt has no derived
        ' line and Old.ipt lies under OldVersions.
        Assert.Equal("No of part files in project = 4", oWnd.LabelNoiParts.Text)

        ' The prompt clears the list and leaves the active project as it is.
        Choose("Please select")
        Assert.Empty(Rows())
        Assert.Equal(Dir("projects/Beta.ipj"), ActiveProject())
    End Sub

    <Fact>
    Public Sub ComingBack_RedrawsFromTheCache_AndRefreshScansAgain()
        Choose("Beta")
        ' Deep is deleted after the scan, so coming back to Beta shows whether rows come from a
        ' cache or the disk.
        File.Delete(Dir("beta/sub/Deep.ipt"))
        Choose("Alpha")
        Assert.Equal({"Lone.ipt|" + Dir("alpha") + "|True|Window"}, Rows())

        Choose("Beta")
        Assert.Equal(4, Rows().Length)
        ' The deleted Deep.ipt still shows, but White instead of Window, which marks a redraw from
        ' the cache.
        Assert.Equal("Deep.ipt|" + Dir(Path.Combine("beta", "sub")) + "|True|White", Row("Deep.ipt"))

        ' Refresh scans the disk again, so Deep drops out and the count falls from 4 to 3.
        oWnd.btnRefresh.PerformClick()
        Assert.Equal({"Bracket.ipt", "Broken.ipt", "Plate.ipt"}, Rows().Select(Function(r) r.Split("|"c)(0)).OrderBy(Function(r) r).ToArray())
        Assert.Equal("No of part files in project = 3", oWnd.LabelNoiParts.Text)
    End Sub

    <Fact>
    Public Sub StartUpdate_SavesTheCheckedPartsWhoseLinksHold_AndColoursEachRow()
        Choose("Beta")
        ' An old write time lets a later Save be seen as a changed time.
        Dim dtOld As New DateTime(2020, 1, 1)
        For Each strPart As String In {"beta/Bracket.ipt", "beta/sub/Deep.ipt", "shared/Plate.ipt", "lib/Broken.ipt"}
            File.SetLastWriteTime(Dir(strPart), dtOld)
        Next
        ' Unchecking Plate keeps it out of the update.
        oWnd.lvPartData.Items.Cast(Of ListViewItem)().Single(Function(r) r.SubItems(1).Text = "Plate.ipt").Checked = False

        oWnd.btUpdate.PerformClick()

        Dim strUpdated As String() = {"Bracket.ipt", "Deep.ipt", "Broken.ipt"}
        Dim strExpected As String() = {
            "Bracket.ipt|" + Dir("beta") + "|False|GreenYellow",
            "Deep.ipt|" + Dir(Path.Combine("beta", "sub")) + "|False|GreenYellow",
            "Broken.ipt|" + Dir("lib") + "|False|Red"}
        ' Updated rows end unchecked: GreenYellow where the link re-applied and saved, Red for
        ' Broken, whose Definition setter throws FileNotFoundException.
        Assert.Equal(strExpected, strUpdated.Select(AddressOf Row).ToArray())
        Assert.Equal("Plate.ipt|" + Dir("shared") + "|False|Window", Row("Plate.ipt"))
        Assert.NotEqual(dtOld, File.GetLastWriteTime(Dir("beta/Bracket.ipt")))
        Assert.NotEqual(dtOld, File.GetLastWriteTime(Dir("beta/sub/Deep.ipt")))
        ' Broken keeps its old time because the exception comes before Save.
        Assert.Equal(dtOld, File.GetLastWriteTime(Dir("lib/Broken.ipt")))
        Assert.Equal(dtOld, File.GetLastWriteTime(Dir("shared/Plate.ipt")))

        ' The unchecked row was not updated, so its cached state is the scan's.
        Choose("Alpha")
        Choose("Beta")
        ' The update results survive leaving and returning, while the unchecked Plate shows its
        ' scanned state, checked and White.
        Assert.Equal(strExpected, strUpdated.Select(AddressOf Row).ToArray())
        Assert.Equal("Plate.ipt|" + Dir("shared") + "|True|White", Row("Plate.ipt"))

        ' A part that no longer opens turns red and keeps its check, in the cache too.
        File.Delete(Dir("beta/Bracket.ipt"))
        ' Rechecking Bracket makes the update try Documents.Open, which throws because
        ' File.ReadAllLines finds no file.
        oWnd.lvPartData.Items.Cast(Of ListViewItem)().Single(Function(r) r.SubItems(1).Text = "Bracket.ipt").Checked = True
        oWnd.btUpdate.PerformClick()
        Assert.Equal("Bracket.ipt|" + Dir("beta") + "|True|Red", Row("Bracket.ipt"))
        Choose("Alpha")
        Choose("Beta")
        Assert.Equal("Bracket.ipt|" + Dir("beta") + "|True|Red", Row("Bracket.ipt"))
    End Sub

    <Fact>
    Public Sub ColumnClick_SortsTheRowsByThatColumn()
        Choose("Beta")
        ' OnColumnClick is protected, so reflection raises ColumnClick as a header click would.
        Dim oOnColumnClick As MethodInfo = GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)

        ' The column index matches SubItems, so 1 sorts by name and 2 by folder.
        oOnColumnClick.Invoke(oWnd.lvPartData, {New ColumnClickEventArgs(1)})
        Assert.Equal({"Bracket.ipt", "Broken.ipt", "Deep.ipt", "Plate.ipt"}, Rows().Select(Function(r) r.Split("|"c)(0)).ToArray())

        oOnColumnClick.Invoke(oWnd.lvPartData, {New ColumnClickEventArgs(2)})
        ' A folder sorts before its own subfolder because its path is a prefix of the subfolder's.
        Assert.Equal({Dir("beta"), Dir(Path.Combine("beta", "sub")), Dir("lib"), Dir("shared")}, Rows().Select(Function(r) r.Split("|"c)(1)).ToArray())
    End Sub

    <Fact>
    Public Sub Browse_AddsAnUnlistedProjectAtTheTopAndScansIt_AndSelectsAListedOne()
        ' Gamma lies outside the projects folder, so ProjectFiles never lists it; G1 derives from
        ' itself, so its link holds.
        Write("other/Gamma.ipj", "Workspace=gws")
        Write("other/gws/G1.ipt", "DerivedPart=G1.ipt")
        oWnd.OpenFileDialog1.FileName = Dir("other/Gamma.ipj")
        WhenShown(Of Form)(Sub(oDialog) oDialog.AcceptButton.PerformClick())
        oWnd.btBrowse.PerformClick()

        ' An unlisted project is expected at index 0, above the prompt, and is selected, made
        ' active and scanned.
        Assert.Equal(Dir("other/Gamma.ipj"), oWnd.cbProjectPath.Items(0))
        Assert.Equal(0, oWnd.cbProjectPath.SelectedIndex)
        Assert.Equal(Dir("other/Gamma.ipj"), ActiveProject())
        Assert.Equal({"G1.ipt|" + Dir(Path.Combine("other", "gws")) + "|True|Window"}, Rows())

        oWnd.OpenFileDialog1.FileName = Dir("projects/Beta.ipj")
        WhenShown(Of Form)(Sub(oDialog) oDialog.AcceptButton.PerformClick())
        oWnd.btBrowse.PerformClick()

        ' Browsing to a listed project adds nothing: the four items are Gamma, the prompt, Beta
        ' and Alpha, and Beta is only selected.
        Assert.Equal(4, oWnd.cbProjectPath.Items.Count)
        Assert.Equal(Dir("projects/Beta.ipj"), oWnd.cbProjectPath.SelectedItem)
        Assert.Equal(Dir("projects/Beta.ipj"), ActiveProject())
    End Sub

    <Fact>
    Public Sub Closing_RestoresTheStartProject_AndQuitsTheInventorItStarted()
        Choose("Beta")
        oWnd.Close()
        ' Closing writes back Alpha, the project active when the window loaded.
        Assert.Equal(Dir("projects/Alpha.ipj"), ActiveProject())

        ' Alpha stays active, so only Quit closes the part that a failed update left open.
        Dim oSecond As New MainWnd()
        oSecond.Show()
        Application.DoEvents()
        ' oApp is private, so reflection reads it to inspect the open documents.
        Dim oApp As Inventor.Application = CType(GetType(MainWnd).GetField("oApp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oSecond), Inventor.Application)
        ' Index 2 is Alpha, after the prompt and Beta; its only part, Lone, links to the missing
        ' Gone.ipt.
        oSecond.cbProjectPath.SelectedIndex = 2
        oSecond.btUpdate.PerformClick()
        Assert.Equal(Color.Red, oSecond.lvPartData.Items(0).BackColor)
        ' Lone.ipt stays open because the Definition setter throws after Documents.Open has added
        ' it.
        Assert.NotEmpty(oApp.Documents)

        oSecond.Close()
        ' Quit closes each open document, so an empty list shows the window quit the application
        ' it held.
        Assert.Empty(oApp.Documents)
        Assert.Equal(Dir("projects/Alpha.ipj"), ActiveProject())
    End Sub

    <Fact>
    Public Sub SelectionFilter_ChecksTheRowsThatTheChosenFilterPicks_AndCancelChangesNothing()
        Choose("Beta")
        Dim strNames As String() = {"Bracket.ipt", "Broken.ipt", "Deep.ipt", "Plate.ipt"}
        ' Queues the choice on the filter dialog, opens it, and returns the checked column of the
        ' four rows in name order.
        Dim Filter = Function(oChoice As Func(Of SelectionFilterForm, RadioButton), bCancel As Boolean) As String
                         WhenShown(Of SelectionFilterForm)(
                             Sub(oDialog)
                                 oChoice(oDialog).Checked = True
                                 If bCancel Then oDialog.btnCancel.PerformClick() Else oDialog.btnOK.PerformClick()
                             End Sub)
                         oWnd.btnSelectionFilter.PerformClick()
                         ' Field 2 of a row is its checked state.
                         Return String.Join(" ", strNames.Select(Function(strName) Row(strName).Split("|"c)(2)))
                     End Function

        ' Bracket and Plate have a part number; Deep and Plate have a stock number.
        Assert.Equal("False True True False", Filter(Function(f) f.radSelectAllEmptyPartNumber, False))
        ' Each call starts from the previous checks, so the cancelled call below leaves the
        ' stock-number result unchanged.
        Assert.Equal("False False False False", Filter(Function(f) f.radUnselectAll, False))
        Assert.Equal("True True False False", Filter(Function(f) f.radSelectAllEmptyStockNumber, False))
        Assert.Equal("True True False False", Filter(Function(f) f.radSelectAll, True))
        Assert.Equal("True True True True", Filter(Function(f) f.radSelectAll, False))
    End Sub
End Class
