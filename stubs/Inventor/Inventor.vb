' A stand-in for Autodesk Inventor, the CAD host, which can't be had here. It is not Inventor: it
' holds only the members that DerivedAssemblyCleaner calls, over plain text files.
' - The environment variable INVENTOR_PROJECTS names a folder of project files (*.ipj). The active
'   project is recorded in ActiveProject.txt in that folder; with none recorded, the first project
'   by name is active.
' - A project file has one "Key=Value" a line: Workspace=<folder>, and any number of
'   Workgroup=<name>,<folder> and Library=<name>,<folder>; folders relative to the .ipj's folder.
' - A part file (*.ipt) has a line DerivedPart=<file> or DerivedAssembly=<file> for each derived
'   component, relative to the part's folder, and may hold "Part Number=" and "Stock Number="
'   lines. Other lines are kept as they are.

<System.Runtime.InteropServices.ProgId("Inventor.Application")>
Public Class Application
    Public Property Visible As Boolean
    Public Property SilentOperation As Boolean
    Public ReadOnly Property FileLocations As New FileLocations
    Public ReadOnly Property Documents As New Documents

    Public Sub Quit()
        For Each oDoc As Document In Documents
            oDoc.Close(True)
        Next
    End Sub
End Class

Friend Module KeyValueLines
    ' The values of the lines "strKey=value", in order.
    Function Values(ByVal strLines As String(), ByVal strKey As String) As String()
        Return strLines.Where(Function(strLine) strLine.StartsWith(strKey + "=")) _
            .Select(Function(strLine) strLine.Substring(strKey.Length + 1)).ToArray()
    End Function
End Module

Public Class FileLocations
    Private ReadOnly Property ActiveProjectRecord As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("INVENTOR_PROJECTS"), "ActiveProject.txt")
        End Get
    End Property

    Public Sub ProjectFiles(ByRef Count As Integer, ByRef FullFileNames As System.Array)
        Dim strFiles As String() = Directory.GetFiles(Path.GetFullPath(Environment.GetEnvironmentVariable("INVENTOR_PROJECTS")), "*.ipj")
        System.Array.Sort(strFiles, StringComparer.Ordinal)
        Count = strFiles.Length
        FullFileNames = strFiles
    End Sub

    Public Property FileLocationsFile As String
        Get
            If File.Exists(ActiveProjectRecord) Then Return File.ReadAllText(ActiveProjectRecord)
            Dim strFiles As System.Array = Nothing
            ProjectFiles(0, strFiles)
            Return CType(strFiles, String()).FirstOrDefault()
        End Get
        Set(ByVal value As String)
            File.WriteAllText(ActiveProjectRecord, value)
        End Set
    End Property

    Private Function ProjectValues(ByVal strKey As String) As String()
        Return Values(File.ReadAllLines(FileLocationsFile), strKey)
    End Function

    Private Function FullPath(ByVal strFolder As String) As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(FileLocationsFile), strFolder))
    End Function

    Public ReadOnly Property Workspace As String
        Get
            Return If(ProjectValues("Workspace").Select(AddressOf FullPath).FirstOrDefault(), "")
        End Get
    End Property

    Public Sub Workgroups(ByRef Count As Long, ByRef Names As System.Array, ByRef Folders As System.Array)
        NamedFolders("Workgroup", Count, Names, Folders)
    End Sub

    Public Sub Libraries(ByRef Count As Long, ByRef Names As System.Array, ByRef Folders As System.Array)
        NamedFolders("Library", Count, Names, Folders)
    End Sub

    ' Each value is "<name>,<folder>".
    Private Sub NamedFolders(ByVal strKey As String, ByRef Count As Long, ByRef Names As System.Array, ByRef Folders As System.Array)
        Dim strEntries As String() = ProjectValues(strKey)
        Count = strEntries.Length
        Names = strEntries.Select(Function(s) s.Substring(0, s.IndexOf(","))).ToArray()
        Folders = strEntries.Select(Function(s) FullPath(s.Substring(s.IndexOf(",") + 1))).ToArray()
    End Sub
End Class

Public Class Documents
    Implements IEnumerable
    Friend ReadOnly OpenDocuments As New List(Of Document)

    Public Function Open(ByVal FullFileName As String, Optional ByVal OpenVisible As Boolean = True) As Document
        Dim oDoc As New PartDocument(Me, Path.GetFullPath(FullFileName))
        OpenDocuments.Add(oDoc)
        Return oDoc
    End Function

    ' This walks a copy, so a document may be closed inside a For Each loop.
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return OpenDocuments.ToArray().GetEnumerator()
    End Function
End Class

Public Class Document
    Private ReadOnly oDocuments As Documents

    Friend Sub New(ByVal oDocuments As Documents)
        Me.oDocuments = oDocuments
    End Sub

    ' Nothing but Save changes a file here, so there is nothing left to save on closing.
    Public Sub Close(Optional ByVal SkipSave As Boolean = False)
        oDocuments.OpenDocuments.Remove(Me)
    End Sub
End Class

Public Class PartDocument
    Inherits Document
    Private ReadOnly strLines As String()
    Public ReadOnly Property FullFileName As String
    Public ReadOnly Property ComponentDefinition As PartComponentDefinition
    Public ReadOnly Property PropertySets As PropertySets

    Friend Sub New(ByVal oDocuments As Documents, ByVal strFullFileName As String)
        MyBase.New(oDocuments)
        FullFileName = strFullFileName
        strLines = File.ReadAllLines(strFullFileName)
        ComponentDefinition = New PartComponentDefinition(strLines, Path.GetDirectoryName(strFullFileName))
        PropertySets = New PropertySets(strLines)
    End Sub

    Public ReadOnly Property DisplayName As String
        Get
            Return Path.GetFileName(FullFileName)
        End Get
    End Property

    Public Sub Save()
        File.WriteAllLines(FullFileName, strLines)
    End Sub
End Class

Public Class PropertySets
    Private ReadOnly oSet As PropertySet

    Friend Sub New(ByVal strLines As String())
        oSet = New PropertySet(strLines)
    End Sub

    ' The part file's lines are its only properties, so every set name gives them.
    Default Public ReadOnly Property Item(ByVal Name As String) As PropertySet
        Get
            Return oSet
        End Get
    End Property
End Class

Public Class PropertySet
    Private ReadOnly strLines As String()

    Friend Sub New(ByVal strLines As String())
        Me.strLines = strLines
    End Sub

    Default Public ReadOnly Property Item(ByVal Name As String) As [Property]
        Get
            Return New [Property](If(Values(strLines, Name).FirstOrDefault(), ""))
        End Get
    End Property
End Class

Public Class [Property]
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal Value As Object)
        Me.Value = Value
    End Sub
End Class

Public Class ComponentDefinition
    Public ReadOnly Property ReferenceComponents As New ReferenceComponents
End Class

Public Class PartComponentDefinition
    Inherits ComponentDefinition

    Friend Sub New(ByVal strLines As String(), ByVal strFolder As String)
        For Each strFile As String In Values(strLines, "DerivedPart")
            Dim oComp As New DerivedPartComponent
            oComp.Definition.SourceFile = Path.Combine(strFolder, strFile)
            ReferenceComponents.DerivedPartComponents.Items.Add(oComp)
        Next
        For Each strFile As String In Values(strLines, "DerivedAssembly")
            Dim oComp As New DerivedAssemblyComponent
            oComp.Definition.SourceFile = Path.Combine(strFolder, strFile)
            ReferenceComponents.DerivedAssemblyComponents.Items.Add(oComp)
        Next
    End Sub
End Class

Public Class ReferenceComponents
    Public ReadOnly Property DerivedPartComponents As New DerivedComponents(Of DerivedPartComponent)
    Public ReadOnly Property DerivedAssemblyComponents As New DerivedComponents(Of DerivedAssemblyComponent)
End Class

Public Class DerivedComponents(Of TComponent)
    Friend ReadOnly Items As New List(Of TComponent)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    ' Counted from 1, as in Inventor.
    Default Public ReadOnly Property Item(ByVal Index As Integer) As TComponent
        Get
            Return Items(Index - 1)
        End Get
    End Property
End Class

' The file that a derived component links to.
Public MustInherit Class DerivedDefinition
    Friend SourceFile As String
End Class

Public Class DerivedPartDefinition
    Inherits DerivedDefinition
End Class

Public Class DerivedAssemblyDefinition
    Inherits DerivedDefinition
End Class

Public Class DerivedComponent(Of TDefinition As {DerivedDefinition, New})
    Private oDefinition As New TDefinition

    ' Writing a definition re-applies its link, which needs the source file.
    Public Property Definition As TDefinition
        Get
            Return oDefinition
        End Get
        Set(ByVal value As TDefinition)
            If Not File.Exists(value.SourceFile) Then
                Throw New FileNotFoundException("The derived component's source file is missing.", value.SourceFile)
            End If
            oDefinition = value
        End Set
    End Property
End Class

Public Class DerivedPartComponent
    Inherits DerivedComponent(Of DerivedPartDefinition)
End Class

Public Class DerivedAssemblyComponent
    Inherits DerivedComponent(Of DerivedAssemblyDefinition)
End Class
