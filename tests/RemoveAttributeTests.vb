Imports System.IO
Imports Xunit

Public Class RemoveAttributeTests

    <Fact>
    Public Sub ClearsOnlyTheGivenBits()
        ' Hidden Or Archive with Hidden removed leaves Archive alone.
        Assert.Equal(FileAttributes.Archive, Form1.RemoveAttribute(FileAttributes.Hidden Or FileAttributes.Archive, FileAttributes.Hidden))
        ' Only Hidden is dropped; ReadOnly and System survive together.
        Assert.Equal(FileAttributes.ReadOnly Or FileAttributes.System,
                     Form1.RemoveAttribute(FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.System, FileAttributes.Hidden))
    End Sub

End Class
