''' <summary>
''' Recursively walks a folder tree, showing each visited folder in a TextBox, and collects the
''' directories that hold a file whose name matches the search name, ignoring case and surrounding
''' spaces. Results gather in a field that SearchFolders resets on each call and that SearchResults
''' also exposes.
''' </summary>
Public Class FileSearch
    Private m_colResults As Collection

    Public Function SearchFolders(ByVal strFolder As String, ByVal strSearchFiles As String, ByVal t As TextBox) As Collection
        m_colResults = New Collection
        ListFolders(strFolder, strSearchFiles, t)
        SearchFolders = m_colResults
    End Function

    Private Sub ListFolders(ByVal strFolder As String, ByVal strSearchFiles As String, ByVal t As TextBox)
        Dim fiCurrent As System.IO.FileInfo
        Dim diCurrent As System.IO.DirectoryInfo

        Dim diFolder As New System.IO.DirectoryInfo(strFolder)
        ' Any error inside a folder, such as one that cannot be read, ends the scan of that folder
        ' and its subfolders without raising an error.
        On Error GoTo L0
        t.Text = strFolder
        t.Update()

        For Each fiCurrent In diFolder.GetFiles
            If UCase(Trim(strSearchFiles)) = UCase(Trim(fiCurrent.Name)) Then
                Call m_colResults.Add(fiCurrent.DirectoryName, fiCurrent.DirectoryName)
            End If
        Next

        For Each diCurrent In diFolder.GetDirectories
            Call ListFolders(diCurrent.FullName, strSearchFiles, t)
        Next diCurrent
L0:
        Exit Sub
    End Sub

    Public Property SearchResults() As Collection
        Get
            Return m_colResults
        End Get
        Set
            m_colResults = Value
        End Set
    End Property

End Class
