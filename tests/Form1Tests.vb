Imports System.IO
Imports System.Reflection
Imports Xunit

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own form and
    ''' its own temporary folder.
    ''' </summary>
    ReadOnly form As Form1 = StartForm()
    ''' <summary>
    ''' The folder is not created here. MakeFile creates it on first use, and Dispose deletes it
    ''' only if it exists.
    ''' </summary>
    ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        ' Showing the form raises its Load event before any test checks the controls.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' The recursive delete removes the subfolders and hidden files that the tests created.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    ' Creates the main form the way the program's start does, through the My application.
    Private Shared Function StartForm() As Form1
        Dim app As New McAttribRestore.My.MyApplication()
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' OnCreateMainForm is non-public, so it is called by reflection; it fills the MainForm
        ' property that the next line reads back.
        GetType(McAttribRestore.My.MyApplication).GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Return CType(GetType(McAttribRestore.My.MyApplication).GetProperty("MainForm", flags).GetValue(app), Form1)
    End Function

    ' Under Mono a hidden file is one whose name starts with a dot; on Windows the flag is set too.
    Private Function MakeFile(name As String, hidden As Boolean) As String
        Dim full As String = Path.Combine(folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(full))
        File.WriteAllText(full, "x")
        ' Or-ing onto the current attributes adds Hidden and keeps any flags already set.
        If hidden Then File.SetAttributes(full, File.GetAttributes(full) Or FileAttributes.Hidden)
        Return full
    End Function

    Private Sub SearchDrive(root As String)
        ' searchdrive is non-public and takes the root folder as its only argument.
        GetType(Form1).GetMethod("searchdrive", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {root})
    End Sub

    Private Function Counter(name As String) As Integer
        ' The counters are private instance fields, read by name through reflection.
        Return CInt(GetType(Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form))
    End Function

    <Fact>
    Public Sub StartShowsTheInstructionAndHidesTheBusyPicture()
        Assert.Equal("Click the Search button to locate and unhide your files.", form.Label1.Text)
        Assert.False(form.PictureBox1.Visible)
    End Sub

    <Fact>
    Public Sub SearchUnhidesOnlyHiddenListedFilesDeeperFirst()
        ' The hidden files with listed extensions vary in case and depth; the .txt file is hidden
        ' but unlisted, and e.jpg is listed but visible.
        Dim jpg As String = MakeFile(".a.jpg", True)
        Dim png As String = MakeFile(".B.PNG", True)
        Dim mp3 As String = MakeFile(Path.Combine("sub", ".c.mp3"), True)
        MakeFile(".d.txt", True)
        MakeFile("e.jpg", False)

        SearchDrive(folder)

        Dim listed As String() = form.ListBox1.Items.Cast(Of String)().ToArray()
        Assert.Equal(3, listed.Length)
        ' The file in the subfolder is reported first.
        Assert.Equal(mp3 & " is unhidden", listed(0))
        ' The order of the two top-level files is not fixed, so they are sorted ordinally:
        ' ".B.PNG" precedes ".a.jpg" because 'B' is 66 and 'a' is 97.
        Assert.Equal({png & " is unhidden", jpg & " is unhidden"}, listed.Skip(1).OrderBy(Function(l) l, StringComparer.Ordinal))
        Assert.Equal(3, Counter("intHiddenCnt"))
        Assert.Equal(3, Counter("intUnHiddenCnt"))
    End Sub

    <Fact>
    Public Sub CancelClosesTheForm()
        form.Button2.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub MissingFolderAndVisibleOrVanishedFilesAreLeftAlone()
        ' The folder has not been created yet, so this searches a missing root.
        SearchDrive(folder)
        Assert.Empty(form.ListBox1.Items)
        Assert.False(form.UnhideFiles(MakeFile("e.jpg", False)))
        ' A file that cannot be read or changed gives False, so the search goes on past it.
        Assert.False(form.UnhideFiles(Path.Combine(folder, ".gone.jpg")))
    End Sub

End Class
