' Lists Autodesk Inventor part files that contain derived part or derived assembly components,
' then re-applies those derived definitions on request. Choosing a project in the combo box
' triggers a recursive scan of the project's workspace, workgroup and library folders for .ipt
' files. Each file is opened invisibly, matching parts become list rows, and each part is cached
' in oMap under its project. The update button works on the checked rows and writes success or
' failure back to the cache, so reselecting a project rebuilds the list from the cache without
' reopening files.
Imports System.IO
Imports System.ComponentModel

Public Class MainWnd
    Inherits System.Windows.Forms.Form

#Region "Member variables"
    ''' <summary>
    ''' Inventor session used by every handler; set once in MainWnd_Load, either attached to a
    ''' running instance or newly started.
    ''' </summary>
    Private oApp As Inventor.Application
    ''' <summary>
    ''' True only when MainWnd_Load started Inventor itself, so MainWnd_Closing quits only an
    ''' instance this form created.
    ''' </summary>
    Private bCloseInventorApp As Boolean
    Private oPartDoc As Inventor.PartDocument
    ''' <summary>
    ''' Two-level cache: project file name maps to a SortedList, which maps each part's full file
    ''' name to its CacheData. Because the inner list is sorted, rows rebuilt from the cache come
    ''' out ordered by full path.
    ''' </summary>
    Private oMap As SortedList = New SortedList()

    ''' <summary>
    ''' Project that was active when the form loaded; MainWnd_Closing switches Inventor back to it
    ''' if the user changed projects.
    ''' </summary>
    Private strDefaultProject As String
    ''' <summary>
    ''' Project currently set in Inventor; GetPartFilesFromProject changes it and
    ''' GetNamesinListForActiveProject files its results under it.
    ''' </summary>
    Private strActiveProject As String
    ''' <summary>
    ''' Stays True while MainWnd_Load fills the combo box, so the SelectedIndexChanged raised there
    ''' does not start a scan.
    ''' </summary>
    Private bFirstLoad As Boolean

    ''' <summary>
    ''' Collected .ipt paths; the array may hold unused trailing slots, and lNoPartFiles counts the
    ''' filled ones.
    ''' </summary>
    Private strPartFileNames() As String
    Private lNoPartFiles As Long

    ''' <summary>
    ''' Created by the scanning handlers before GetNamesinListForActiveProject runs, which depends
    ''' on it for progress, and released once the scan ends.
    ''' </summary>
    Private FileProgressForm As ProgressIndicatorForm

    ''' <summary>
    ''' These three strings are stored in CacheData.strUpdateStatus and mapped to row colours:
    ''' white, green-yellow and red.
    ''' </summary>
    Private Const NOT_UPDATED As String = "Not Updated"
    Private Const UPDATE_SUCCEEDED As String = "Cleanup Succeeded"
    Private Const UPDATE_FAILED As String = "Cleanup Failed"
#End Region

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Form Handling"
    ' Form Load
    Private Sub MainWnd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Get the active instance of Inventor
            Try
                ' GetActiveObject throws when no Inventor instance is running; the empty Catch
                ' leaves oApp as Nothing so the next block starts one.
                oApp = System.Runtime.InteropServices.Marshal.GetActiveObject("Inventor.Application")
            Catch ex As Exception

            End Try

            If oApp Is Nothing Then
                ' If not active, then start a new one and make it invisible
                oApp = CreateObject("Inventor.Application")
                ' Set to invisible
                oApp.Visible = False
                bCloseInventorApp = True

            End If

            ' Get the project from the Inventor instance and store the name in the class variable
            Dim i As Integer
            Dim iNoProjects As Integer
            ' Starts empty; ProjectFiles fills both the count and this array through its ByRef
            ' arguments.
            Dim vProjectNames As System.Array = _
                System.Array.CreateInstance(GetType(System.String), 0)

            ' The current project is read before the list is built, so the matching entry can be
            ' tagged as active.
            strDefaultProject = oApp.FileLocations.FileLocationsFile
            strActiveProject = strDefaultProject

            oApp.FileLocations.ProjectFiles(iNoProjects, vProjectNames)

            Dim strProjectName As String
            bFirstLoad = True

            ' Each name is inserted at index 0, so the combo lists projects in reverse order.
            ' Example: names A, B (active), C give "Please select a project file...", C, "B ---
            ' (ACTIVE PROJECT)", A. Every handler strips the suffix before using the name.
            For i = 0 To iNoProjects - 1 Step 1
                strProjectName = CType(vProjectNames.GetValue(i), String)
                If strProjectName = strActiveProject Then
                    cbProjectPath.Items.Insert(0, strProjectName + " --- (ACTIVE PROJECT)")
                Else
                    cbProjectPath.Items.Insert(0, strProjectName)
                End If
            Next i

            i = cbProjectPath.FindStringExact(strActiveProject)

            ' The placeholder sits at index 0, and each handler returns as soon as it sees it
            ' selected.
            cbProjectPath.Items.Insert(0, "Please select a project file...")

            ' Selecting the placeholder raises SelectedIndexChanged, which returns at once because
            ' bFirstLoad is still True.
            cbProjectPath.SelectedIndex = 0

            bFirstLoad = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the collected file list and, if needed, switches Inventor to the given project. It
    ''' then fills strPartFileNames by scanning the workspace and every folder returned in the third
    ''' argument of Workgroups and Libraries. Any exception ends the scan early, keeping whatever
    ''' was collected so far.
    ''' </summary>
    Private Sub GetPartFilesFromProject(ByVal strProjectFile As String)
        Try
            ' ReDim with (1) gives two empty slots. lNoPartFiles counts only the slots actually
            ' filled.
            ReDim strPartFileNames(1)
            lNoPartFiles = 0

            ' Set active project to be current
            If strProjectFile.CompareTo(strActiveProject) Then

                ' Close all open documents 
                Dim oDoc As Inventor.Document
                ' All open documents are closed before FileLocationsFile is changed to the new
                ' project.
                For Each oDoc In oApp.Documents
                    oDoc.Close(False)
                Next

                ' Set the selected project as active and get all the file names 
                strActiveProject = strProjectFile
                oApp.FileLocations.FileLocationsFile = strActiveProject
            End If

            Dim i As Integer
            Dim l As Long
            Dim strWorkspace As String = oApp.FileLocations.Workspace
            Dim vWorkgroupNames As System.Array = _
                System.Array.CreateInstance(GetType(System.String), 0)
            Dim vTemplateDirs As System.Array = _
                System.Array.CreateInstance(GetType(System.String), 0)

            ' Workgroups and Libraries fill their arrays through ByRef arguments; the count
            ' written to l is not read, and the loops below use each array's Length instead.
            oApp.FileLocations.Workgroups(l, vWorkgroupNames, vTemplateDirs)

            Dim vLibrary As System.Array = _
                System.Array.CreateInstance(GetType(System.String), 0)
            Dim vLibTemplates As System.Array = _
                System.Array.CreateInstance(GetType(System.String), 0)

            oApp.FileLocations.Libraries(l, vLibrary, vLibTemplates)

            GetPartFiles(strWorkspace)

            For i = 0 To (vTemplateDirs.Length - 1) Step 1
                GetPartFiles(CType(vTemplateDirs.GetValue(i), String))
            Next i

            For i = 0 To (vLibTemplates.Length - 1) Step 1
                GetPartFiles(CType(vLibTemplates.GetValue(i), String))
            Next i

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends every .ipt file in strRootDir to strPartFileNames, then recurses into each subfolder
    ''' except strRootDir's own OldVersions folder. OldVersions folders deeper down are skipped at
    ''' their own level, because each call compares against its own root. An empty path returns at
    ''' once. A missing or unreadable folder throws into the empty Catch, so that branch adds
    ''' nothing, and files already appended stay.
    ''' </summary>
    Private Sub GetPartFiles(ByVal strRootDir As String)
        Try
            If strRootDir.Length = 0 Then Return

            Dim i As Long
            Dim strNewDirectory As String
            Dim vDirectoryNames() As String
            Dim strOlds As String
            Dim iFiles As Long

            Dim vFiles() As String = _
                Directory.GetFiles(strRootDir, "*.ipt")
            iFiles = vFiles.Length
            If iFiles > 0 Then
                ' The array grows only when the free slots cannot hold the new files. Example:
                ' starting with two unused slots, five files give a length of 2 + 5 = 7. Length
                ' can therefore be larger than lNoPartFiles.
                If iFiles > strPartFileNames.Length - lNoPartFiles Then
                    ReDim Preserve strPartFileNames(strPartFileNames.Length + iFiles - 1)
                End If
                ' Files go into the slots after the filled ones. Example continued: with count 5
                ' and length 7, three more files exceed the 2 free slots, so the length grows to
                ' 10; indices 5 to 7 are filled and the count becomes 8.
                For i = lNoPartFiles To lNoPartFiles + iFiles - 1 Step 1
                    strPartFileNames(i) = vFiles(i - lNoPartFiles)
                Next i
                lNoPartFiles = lNoPartFiles + iFiles
            End If

            ' The path is built with a single separator: "C:\Work\" and "C:\Work" both give
            ' "C:\Work\OldVersions" (the separator is "/" under Mono).
            If strRootDir.EndsWith(Path.DirectorySeparatorChar) Then
                strOlds = strRootDir + "OldVersions"
            Else
                strOlds = strRootDir + Path.DirectorySeparatorChar + "OldVersions"
            End If

            vDirectoryNames = Directory.GetDirectories(strRootDir)

            For Each strNewDirectory In vDirectoryNames
                ' A nonzero CompareTo means "different", so only a path equal to strOlds, case
                ' included, is skipped.
                If strNewDirectory.CompareTo(strOlds) Then
                    GetPartFiles(strNewDirectory)
                End If
            Next strNewDirectory

            Return

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens each collected path invisibly and keeps parts that have at least one derived part or
    ''' derived assembly component. Each kept part becomes a checked, not-updated list row and a
    ''' CacheData entry under the active project. Failures on a single file are caught inside the
    ''' loop, so one bad file does not stop the scan.
    ''' </summary>
    Private Sub GetNamesinListForActiveProject()
        Try
            Dim strFileName As String
            Dim lFiles As Long
            Dim srtList As SortedList
            Dim oCompDef As Inventor.ComponentDefinition
            Dim oPartDoc As Inventor.PartDocument
            Dim data As CacheData
            Dim oNewItem As ListViewItem
            Dim strItemText As String

            ' Reuses the project's existing cache list, so a refresh replaces entries in place
            ' instead of creating a second list.
            If oMap.ContainsKey(strActiveProject) Then
                srtList = CType(oMap(strActiveProject), SortedList)
            Else
                srtList = New SortedList()
                oMap(strActiveProject) = srtList
            End If

            FileProgressForm.FileProgressBar.Maximum = strPartFileNames.Length
            ' Silent operation keeps Inventor from showing dialogs while many files are opened; it
            ' is turned off again after the loop.
            oApp.SilentOperation = True

            lFiles = 0
            For Each strFileName In strPartFileNames
                Try
                    FileProgressForm.FileProgressBar.PerformStep()
                    lFiles = lFiles + 1
                    FileProgressForm.Text = _
                        "Processing files: " + CType(lFiles, String) + " of " + CType(strPartFileNames.Length, String)

                    ' The False argument opens the document invisibly. The cast throws for
                    ' anything that is not a part; the inner Catch then moves on to the next path.
                    oPartDoc = CType(oApp.Documents.Open(strFileName, False), Inventor.PartDocument)
                    oCompDef = oPartDoc.ComponentDefinition

                    ' If the part has derived components then add it to the list view
                    If oPartDoc IsNot Nothing And _
                        (oCompDef.ReferenceComponents.DerivedPartComponents.Count > 0 Or _
                         oCompDef.ReferenceComponents.DerivedAssemblyComponents.Count > 0) _
                    Then
                        ' A new ListViewItem already has sub-item 0 (its empty text), so the two
                        ' Adds below fill column 1 with the display name and column 2 with the
                        ' folder.
                        oNewItem = New ListViewItem
                        data = New CacheData

                        oNewItem.Checked = True
                        data.bChecked = True

                        data.strUpdateStatus = NOT_UPDATED

                        strItemText = oPartDoc.DisplayName
                        oNewItem.SubItems.Add(strItemText)
                        data.strDisplayName = strItemText

                        ' This keeps the folder and drops the last separator and the file name,
                        ' e.g. "C:\Work\Bracket.ipt" becomes "C:\Work". The update handler adds
                        ' the separator back.
                        strItemText = oPartDoc.FullFileName.Remove(oPartDoc.FullFileName.LastIndexOf(Path.DirectorySeparatorChar), oPartDoc.FullFileName.Length - oPartDoc.FullFileName.LastIndexOf(Path.DirectorySeparatorChar))
                        oNewItem.SubItems.Add(strItemText)
                        data.strFullFileName = oPartDoc.FullFileName

                        ' Inventor keeps the part and stock numbers in this property set.
                        Dim oDesignProps As Inventor.PropertySet = oPartDoc.PropertySets.Item("Design Tracking Properties")
                        ' Both numbers are cached so the selection filter can test for empty
                        ' values without reopening parts.
                        data.strPartNumber = oDesignProps.Item("Part Number").Value
                        data.strStockNumber = oDesignProps.Item("Stock Number").Value

                        lvPartData.Items.Add(oNewItem)

                        ' The SortedList indexer returns Nothing for a missing key. A rescan
                        ' therefore overwrites an existing entry instead of Add throwing on the
                        ' duplicate key.
                        If srtList(data.strFullFileName) IsNot Nothing Then
                            srtList(data.strFullFileName) = data
                        Else
                            srtList.Add(data.strFullFileName, data)
                        End If

                    End If

                    oPartDoc.Close(True)
                Catch ex As Exception

                End Try
            Next strFileName

            ' The count shows only parts with derived components, not every file that was scanned.
            LabelNoiParts.Text = "No of part files in project = " + CType(lvPartData.Items.Count, String)
            oApp.SilentOperation = False
        Catch ex As Exception

        End Try
    End Sub


    ' Form Closing
    Private Sub MainWnd_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Close all open documents 
        Dim oDoc As Inventor.Document
        ' Restores Inventor to its starting state, quits it only if this form started it, then
        ' empties the cache. Each stage has its own Try, so a failure in one does not skip the
        ' others.
        Dim i As Integer
        Dim plist As SortedList

        Try
            Try
                oApp.SilentOperation = True
                ' Runs only when the active project changed, using the same nonzero-CompareTo
                ' test; documents are closed first, then the default project is reapplied.
                If strDefaultProject.CompareTo(strActiveProject) Then
                    For Each oDoc In oApp.Documents
                        oDoc.Close(False)
                    Next
                    oApp.FileLocations.FileLocationsFile = strDefaultProject
                End If
                oApp.SilentOperation = False
            Catch ex As Exception

            End Try

            ' Check if we should close the instance of Inventor we created
            Try
                If bCloseInventorApp Then
                    oApp.Quit()
                End If
            Catch ex As Exception

            End Try

            ' Clear maps to ensure we release memory
            For i = 0 To oMap.Count - 1 Step 1
                plist = CType(oMap.GetByIndex(i), SortedList)
                plist.Clear()
            Next i
            oMap.Clear()
        Catch ex As Exception

        End Try

    End Sub

#Region "GUI Control"
    ''' <summary>
    ''' Lets the user pick any .ipj file. A project already in the combo is simply selected. A new
    ''' one is inserted at the top and then selected, which starts a scan through
    ''' SelectedIndexChanged.
    ''' </summary>
    Private Sub btBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowse.Click

        Try

            OpenFileDialog1.Filter = "Inventor Project files (*.ipj)|*.ipj|All files (*.*)|*.*"

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim iIndex As Integer

                ' FindStringExact finds paths only for non-active entries, because the active one
                ' carries the suffix.
                iIndex = cbProjectPath.FindStringExact(OpenFileDialog1.FileName)

                If iIndex <> -1 Then
                    cbProjectPath.SelectedIndex = iIndex
                Else
                    cbProjectPath.Items.Insert(0, OpenFileDialog1.FileName)
                    ' Mono keeps the selected index through an insert, so with index 0 selected the
                    ' line below raises no event and the new project must be scanned here.
                    If cbProjectPath.SelectedIndex = 0 Then cbProjectPath_SelectedIndexChanged(sender, e)
                    cbProjectPath.SelectedIndex = 0

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For each checked row, opens the part and writes the first derived part and first derived
    ''' assembly definition back to their components, then saves. The row turns green-yellow on
    ''' success and red on any failure. The result is then copied into the project's cache, so the
    ''' colours return when the project is reselected.
    ''' </summary>
    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            Dim i As Integer
            Dim strProjectName As String

            strProjectName = CType(cbProjectPath.SelectedItem, String)

            ' Returns before any work when only the placeholder is selected.
            If strProjectName = "Please select a project file..." Then Return

            If strProjectName.EndsWith(" --- (ACTIVE PROJECT)") Then
                strProjectName = strProjectName.Substring(0, strProjectName.IndexOf(" --- (ACTIVE PROJECT)"))
            End If

            ' Alias the project file name to a list of files
            Dim plist As SortedList
            ' The cache list is created here if missing, so plist is never Nothing below.
            If oMap.ContainsKey(strProjectName) Then
                plist = CType(oMap(strProjectName), SortedList)
            Else
                plist = New SortedList()
                oMap(strProjectName) = plist
            End If

            Dim listItem As ListViewItem
            Dim strFileName As String

            For i = 0 To lvPartData.Items.Count - 1 Step 1
                listItem = lvPartData.Items.Item(i)

                If listItem.Checked Then
                    Try

                        ' Rebuilds the full path from the folder and display name, e.g. "C:\Work"
                        ' and "Bracket.ipt" give "C:\Work\Bracket.ipt". This assumes the display
                        ' name is the file name.
                        strFileName = listItem.SubItems(2).Text + Path.DirectorySeparatorChar + listItem.SubItems(1).Text

                        Dim oPartDoc As Inventor.PartDocument = CType(oApp.Documents.Open(strFileName, False), Inventor.PartDocument)

                        If oPartDoc Is Nothing Then
                            listItem.BackColor = Color.Red
                            ' Jumps past the update, so the row is still cached with the failed
                            ' status.
                            GoTo NextItem
                        End If

                        Try
                            ' SilentOperation is reset on both the success path and the Catch
                            ' path.
                            oApp.SilentOperation = True
                            Dim oCompDef As Inventor.PartComponentDefinition = oPartDoc.ComponentDefinition
                            If oCompDef.ReferenceComponents.DerivedPartComponents.Count > 0 Then

                                Dim oDerivedPartComp As Inventor.DerivedPartComponent
                                Dim oDerivedPartDefinition As Inventor.DerivedPartDefinition

                                ' Inventor collections here are indexed from 1, so this takes the
                                ' first derived part component. Its definition is read and
                                ' assigned straight back so Inventor re-applies it before the
                                ' save.
                                oDerivedPartComp = oCompDef.ReferenceComponents.DerivedPartComponents.Item(1)
                                oDerivedPartDefinition = oDerivedPartComp.Definition
                                oDerivedPartComp.Definition = oDerivedPartDefinition

                                oPartDoc.Save()
                                listItem.BackColor = Color.GreenYellow
                            End If

                            If oCompDef.ReferenceComponents.DerivedAssemblyComponents.Count > 0 Then

                                Dim oDerivedAssyComp As Inventor.DerivedAssemblyComponent
                                Dim oDerivedAssyDefinition As Inventor.DerivedAssemblyDefinition

                                oDerivedAssyComp = oCompDef.ReferenceComponents.DerivedAssemblyComponents.Item(1)
                                oDerivedAssyDefinition = oDerivedAssyComp.Definition
                                oDerivedAssyComp.Definition = oDerivedAssyDefinition

                                oPartDoc.Save()
                                listItem.BackColor = Color.GreenYellow
                            End If

                            oPartDoc.Close(False)
                            oApp.SilentOperation = False
                        Catch ex As Exception
                            listItem.BackColor = Color.Red
                            oApp.SilentOperation = False
                        End Try

                        ' The row is unchecked whether or not the update worked, so a second click
                        ' skips it. Only a failure to open keeps it checked.
                        listItem.Checked = False
                    Catch ex As Exception
                        ' Opening the part failed, so the cache step records the failure.
                        listItem.BackColor = Color.Red
                    End Try
NextItem:
                    ' Now cache the status and display status information
                    If plist IsNot Nothing Then
                        ' The key is rebuilt in the same form as the full file name used to cache
                        ' the part.
                        Dim itemData As CacheData = CType(plist(listItem.SubItems(2).Text + Path.DirectorySeparatorChar + listItem.SubItems(1).Text), CacheData)

                        itemData.bChecked = listItem.Checked

                        ' Rows that were opened but had nothing re-applied keep their colour, so
                        ' their cached status is left unchanged.
                        If listItem.BackColor.Equals(Color.Red) Then
                            itemData.strUpdateStatus = UPDATE_FAILED
                        ElseIf listItem.BackColor.Equals(Color.GreenYellow) Then
                            itemData.strUpdateStatus = UPDATE_SUCCEEDED
                        End If


                        plist(listItem.SubItems(2).Text + Path.DirectorySeparatorChar + listItem.SubItems(1).Text) = itemData

                    End If
                End If
            Next i
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list for the chosen project. Cached projects are redrawn from oMap without
    ''' opening any part and keep their checks and status colours. Uncached projects are scanned
    ''' with a progress window.
    ''' </summary>
    Private Sub cbProjectPath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProjectPath.SelectedIndexChanged

        If bFirstLoad = True Then
            Return
        End If
        lvPartData.Items.Clear()
        Dim strProjectName As String
        strProjectName = CType(cbProjectPath.SelectedItem, String)

        If strProjectName = "Please select a project file..." Then Return

        If strProjectName.EndsWith(" --- (ACTIVE PROJECT)") Then
            strProjectName = strProjectName.Substring(0, strProjectName.IndexOf(" --- (ACTIVE PROJECT)"))
        End If

        ' A project counts as cached once any scan has created its entry in oMap, even if that
        ' scan found no parts.
        If oMap.ContainsKey(strProjectName) Then
            Try
                Dim plist As SortedList
                Dim data As CacheData
                Dim listItem As ListViewItem
                Dim strText As String

                plist = CType(oMap(strProjectName), SortedList)
                Dim i As Integer
                For i = 0 To plist.Count - 1 Step 1
                    Try
                        data = CType(plist.GetByIndex(i), CacheData)
                        listItem = New ListViewItem()
                        listItem.Checked = data.bChecked

                        If data.strUpdateStatus = UPDATE_FAILED Then
                            listItem.BackColor = Color.Red
                        ElseIf data.strUpdateStatus = UPDATE_SUCCEEDED Then
                            listItem.BackColor = Color.GreenYellow
                        ElseIf data.strUpdateStatus = NOT_UPDATED Then
                            listItem.BackColor = Color.White
                        End If

                        listItem.SubItems.Add(data.strDisplayName)

                        ' Same folder extraction as during the scan, so rebuilt rows match rows
                        ' added there.
                        strText = data.strFullFileName.Remove(data.strFullFileName.LastIndexOf(Path.DirectorySeparatorChar), data.strFullFileName.Length - data.strFullFileName.LastIndexOf(Path.DirectorySeparatorChar))
                        listItem.SubItems.Add(strText)

                        lvPartData.Items.Add(listItem)
                    Catch ex As Exception

                    End Try
                Next i
                LabelNoiParts.Text = "No of part files in project = " + CType(lvPartData.Items.Count, String)
            Catch ex As Exception

            End Try
        Else
            Try

                FileProgressForm = New ProgressIndicatorForm()
                FileProgressForm.Show()

                GetPartFilesFromProject(strProjectName)
                GetNamesinListForActiveProject()

                FileProgressForm.Close()
                FileProgressForm = Nothing

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it is called from btnSelectionFilter_Click.
    ''' </summary>
    Private Sub btSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim item As ListViewItem
            For Each item In lvPartData.Items
                item.Checked = True
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim item As ListViewItem
            For Each item In lvPartData.Items
                item.Checked = False
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the choice from SelectionFilterForm. The first two options check or clear every row.
    ''' The third works from the cached part and stock numbers, so no part is reopened.
    ''' </summary>
    Private Sub btnSelectionFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectionFilter.Click
        Try
            Dim oFilterForm As New SelectionFilterForm()
            If oFilterForm.ShowDialog(Me) <> DialogResult.OK Then Return

            If oFilterForm.radSelectAll.Checked Then
                btSelectAll_Click(sender, e)
            ElseIf oFilterForm.radUnselectAll.Checked Then
                btDeselectAll_Click(sender, e)
            Else
                Dim strProjectName As String = CType(cbProjectPath.SelectedItem, String)
                If strProjectName.EndsWith(" --- (ACTIVE PROJECT)") Then
                    strProjectName = strProjectName.Substring(0, strProjectName.IndexOf(" --- (ACTIVE PROJECT)"))
                End If
                ' The cache list for the shown project; rows are matched to it by the same
                ' folder-plus-name key used elsewhere.
                Dim plist As SortedList = CType(oMap(strProjectName), SortedList)

                ' A row is checked when its part's chosen number is empty, and cleared otherwise.
                Dim listItem As ListViewItem
                For Each listItem In lvPartData.Items
                    Dim data As CacheData = CType(plist(listItem.SubItems(2).Text + Path.DirectorySeparatorChar + listItem.SubItems(1).Text), CacheData)
                    If oFilterForm.radSelectAllEmptyPartNumber.Checked Then
                        listItem.Checked = String.IsNullOrEmpty(data.strPartNumber)
                    Else
                        listItem.Checked = String.IsNullOrEmpty(data.strStockNumber)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub


    Private Sub lvPartData_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvPartData.ColumnClick
        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object. Setting this property immediately sorts the 
        ' ListView using the ListViewItemComparer object.
        lvPartData.ListViewItemSorter = New ListViewItemComparer(e.Column)
        lvPartData.Sort()
    End Sub

    ''' <summary>
    ''' Unlike SelectedIndexChanged, this always rescans the project even when it is cached, and it
    ''' refreshes the cached entries of the parts found.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        lvPartData.Items.Clear()
        Dim strProjectName As String
        strProjectName = CType(cbProjectPath.SelectedItem, String)

        ' The list is already cleared before this check, so refreshing with the placeholder
        ' selected leaves an empty list.
        If strProjectName = "Please select a project file..." Then Return

        If strProjectName.EndsWith(" --- (ACTIVE PROJECT)") Then
            strProjectName = strProjectName.Substring(0, strProjectName.IndexOf(" --- (ACTIVE PROJECT)"))
        End If

        Try
            FileProgressForm = New ProgressIndicatorForm()
            FileProgressForm.Show()

            GetPartFilesFromProject(strProjectName)
            GetNamesinListForActiveProject()

            FileProgressForm.Close()
            FileProgressForm = Nothing
        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

End Class
