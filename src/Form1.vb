' Searches every drive for hidden files with a fixed set of image, audio, video and shortcut
' extensions and clears their Hidden attribute, showing progress on the form. Button1_Click resets
' the counters and the list, then starts BackgroundWorker1. Its DoWork handler walks each drive
' through searchdrive, which recurses depth-first and calls UnhideFiles for each match. Because
' the walk runs off the UI thread, label and list updates go through Invoke with SetTextCallback
' to SetLabel and AddtoList. The two counters are written during the walk and read by
' RunWorkerCompleted to show the totals.
Imports System.IO.Directory
Imports System.IO

Public Class Form1
    Delegate Sub SetTextCallback(ByVal [text] As String) 'Added to prevent threading errors during filesearch
    Dim intHiddenCnt As Integer = 0 ' Added for file found counter
    Dim intUnHiddenCnt As Integer = 0 ' Added for file unhide counter  
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Hide()
        Label1.Text = "Click the Search button to locate and unhide your files."
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Text = "Searching for hidden files. Please wait ..."
        PictureBox1.Show()
        ' Button1 must be disabled before RunWorkerAsync, because starting the worker while it is
        ' still busy throws InvalidOperationException. Button1 is enabled again only in
        ' RunWorkerCompleted.
        Button1.Enabled = False
        ' Each search reports only its own files.
        intHiddenCnt = 0
        intUnHiddenCnt = 0
        ListBox1.Items.Clear()
        ' Returns at once. DoWork then runs on a thread-pool thread, and RunWorkerCompleted
        ' follows on the UI thread when DoWork returns.
        BackgroundWorker1.RunWorkerAsync()

    End Sub


    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim foldernames As New List(Of String)

        ' Drives lists every logical drive, including ones with no media. For such a drive,
        ' searchdrive's Catch swallows the error and the loop moves on to the next drive.
        For Each d As DriveInfo In My.Computer.FileSystem.Drives
            Dim s As New SetTextCallback(AddressOf SetLabel)
            ' Invoke runs SetLabel on the thread that owns Label2 and waits for it to finish, so
            ' the label shows the drive name before that drive's walk begins.
            Label2.Invoke(s, "Searching: " & d.Name)
            searchdrive(d.Name)
        Next
    End Sub


    ''' <summary>
    ''' This runs on the UI thread, so controls are set directly. Button1_Click resets the counters,
    ''' so the totals are this search's alone.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        PictureBox1.Hide()
        Button1.Enabled = True
        Me.Cursor = Cursors.Default
        Label1.Text = "Restore Complete"
        Label2.Text = "You may now close the application"

        ' For example, if 10 matching hidden files were found and 2 could not be changed, this
        ' shows "Found 10" and "Restored 8". The difference is the number of entries listed as
        ' still hidden.
        MessageBox.Show("Found " & intHiddenCnt & " Hidden Files" & vbNewLine & "Restored " & intUnHiddenCnt & " Files" & vbNewLine & " You may now close the application", "Search Results")

    End Sub
    ' Recurses through the directories and unhides the hidden media files
    Private Sub searchdrive(ByVal Path As String)
        Dim SubDirectory As DirectoryInfo
        Dim Directory As DirectoryInfo
        Dim File As FileInfo
        Dim s As SetTextCallback

        ' The Try wraps the whole directory. If GetDirectories or GetFiles throws (access denied,
        ' drive not ready), this directory and everything under it is skipped silently. An
        ' exception inside a recursive call is caught within that call, so the parent carries on
        ' with its other subdirectories and its own files.
        Try
            Directory = New DirectoryInfo(Path)
            Dim SubDirectories As DirectoryInfo() = Directory.GetDirectories()
            Dim Files As FileInfo() = Directory.GetFiles()

            ' Subdirectories are walked before this directory's files, so the deepest files are
            ' handled first.
            For Each SubDirectory In SubDirectories
                searchdrive(SubDirectory.FullName)
            Next
            For Each File In Files
                ' The And gives a nonzero value (Hidden is 2) only when the Hidden bit is set, and
                ' VB converts that to True. Files that are not hidden are never touched.
                If File.Attributes And FileAttributes.Hidden Then ' Look for hidden files
                    ' LCase makes the match case-insensitive, so "Photo.JPG" matches ".jpg".
                    ' Extension holds only the last dot and what follows it, so "a.tar.jpg" gives
                    ' ".jpg". A name with no extension gives "" and matches no Case.
                    Select Case LCase(File.Extension)
                        ' File extension 1 .jpg images
                        Case ".jpg"
                            ' Only hidden files with a listed extension are counted, whether or
                            ' not unhiding them succeeds. Every Case below repeats this same
                            ' count, unhide and report sequence.
                            intHiddenCnt += 1

                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ' ListBox1 belongs to the UI thread, so the entry is added through
                                ' Invoke rather than directly from the worker thread.
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ' Reached when UnhideFiles returns False: access was denied, or
                                ' the file was no longer hidden when it was read again.
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 2 .jpeg images
                        Case ".jpeg"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 3 .gif images
                        Case ".gif"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 4 .bmp images
                        Case ".bmp"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 5 .raw images
                        Case ".raw"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 6 .png images
                        Case ".png"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 7 .tiff images
                        Case ".tiff"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 8 .tif images
                        Case ".tif"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 9 .mp3 music files
                        Case ".mp3"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 10 .mp4 movie video files
                        Case ".mp4"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                            ' File extension 11 .m4a iTunes music files
                        Case ".m4a"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                        ' Shortcut files go through the same sequence as the media types.
                        Case ".lnk"
                            intHiddenCnt += 1
                            If UnhideFiles(File.FullName) = True Then
                                intUnHiddenCnt += 1
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is unhidden")
                            Else
                                s = New SetTextCallback(AddressOf AddtoList)
                                ListBox1.Invoke(s, File.FullName & " is still hidden")
                            End If
                    End Select
                    ' Runs once for every hidden file, whether or not its extension matched a
                    ' Case.
                    Application.DoEvents()
                End If
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when Hidden was set at the moment of the call and SetAttributes did not
    ''' throw. A file that cannot be read or changed, for example access denied, returns False,
    ''' so searchdrive lists it as still hidden and goes on with the rest of that directory.
    ''' </summary>
    Function UnhideFiles(ByVal sPath As String) As Boolean
        Dim sAttrib As FileAttributes
        Try
            ' Attributes are read again from disk rather than taken from the FileInfo. A file that
            ' is no longer hidden at this moment therefore returns False.
            sAttrib = File.GetAttributes(sPath)


            If sAttrib And FileAttributes.Hidden Then
                sAttrib = RemoveAttribute(sAttrib, FileAttributes.Hidden)
                ' Writes back the full attribute set with only Hidden cleared, so flags such as
                ' ReadOnly or Archive are kept.
                File.SetAttributes(sPath, sAttrib)
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

    Public Shared Function RemoveAttribute(ByVal attributes As FileAttributes, ByVal attributesToRemove As FileAttributes) As FileAttributes
        ' Clears bits with a mask. Hidden plus Archive is 2 Or 32 = 34, and 34 And Not 2 gives 32.
        ' Removing a flag that is not set returns the value unchanged.
        Return attributes And Not attributesToRemove
    End Function

    Private Sub SetLabel(ByVal [text] As String)
        ' Called only through Invoke from DoWork, so the label is set on the UI thread.
        Label2.Text = [text]
    End Sub

    Private Sub AddtoList(ByVal [ltext] As String)
        ' Called only through Invoke from searchdrive, so the list is changed on the UI thread.
        ' Entries build up until Button1_Click clears them.
        ListBox1.Items.Add([ltext])

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes the form regardless of whether a search is still running.
        Me.Close()
    End Sub

End Class
