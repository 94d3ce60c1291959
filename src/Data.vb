Imports System.IO

''' <summary>
''' What the program keeps on disk beside the exe: searches (saved ones and the recent-search
''' cache) as DataSet XML, the user's settings in GF.cfg and the chosen sites in GF.PVD.
''' </summary>
Module Data

    Public Const ConfigFile As String = "GF.cfg"
    Public Const ProvidersFile As String = "GF.PVD"

    ''' <summary>
    ''' The row's value in that column, or DefaultValue where the table has no such column or
    ''' the value is DBNull.
    ''' </summary>
    Public Function ColValue(ByVal Row As DataRow, ByVal Column As String, ByVal DefaultValue As Object) As Object
        Try
            If Row.Table.Columns.Contains(Column) AndAlso Not IsDBNull(Row(Column)) Then Return Row(Column)
        Catch ex As Exception
            LogError(ex)
        End Try
        Return DefaultValue
    End Function

    ''' <summary>
    ''' Writes Folder & FileName & ".xml": a "Query" table with one row (Added, Zip, Radius,
    ''' Desc), which ShowSavedResults lists, and a "Pages" table with each site's page.
    ''' </summary>
    Public Sub SaveResults(ByVal Folder As String, ByVal FileName As String, ByVal Desc As String, ByVal Entry As ResultCacheEntry)
        Dim ds As New DataSet("Search")
        Try
            Dim tbl As DataTable = ds.Tables.Add("Query")
            tbl.Columns.Add("Added")
            tbl.Columns.Add("Zip")
            tbl.Columns.Add("Radius")
            tbl.Columns.Add("Desc")
            tbl.Rows.Add(Entry.Added, Entry.Zip, Entry.Radius, Desc)

            tbl = ds.Tables.Add("Pages")
            tbl.Columns.Add("Provider")
            tbl.Columns.Add("URL")
            For Each RP As WebResultPage In Entry.WebResultPages
                tbl.Rows.Add(RP.Provider, RP.URL)
            Next

            ds.WriteXml(Folder & FileName & ".xml")
        Catch ex As Exception
            LogError(ex)
        Finally
            ds.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a file that SaveResults wrote; each page is keyed by its provider's name. Nothing
    ''' when the file can't be read.
    ''' </summary>
    Public Function LoadResults(ByVal FileName As String) As ResultCacheEntry
        Dim ds As New DataSet()
        Try
            ds.ReadXml(FileName)
            Dim Row As DataRow = ds.Tables("Query").Rows(0)
            Dim Entry As New ResultCacheEntry(ColValue(Row, "Added", Nothing))
            Entry.Zip = ColValue(Row, "Zip", Nothing)
            Entry.Radius = ColValue(Row, "Radius", Nothing)
            ' A search with no pages writes no Pages rows, and ReadXml then makes no table.
            If Not ds.Tables("Pages") Is Nothing Then
                For Each Row In ds.Tables("Pages").Rows
                    Entry.WebResultPages.Add(New WebResultPage(ColValue(Row, "Provider", Nothing), ColValue(Row, "URL", Nothing)), ColValue(Row, "Provider", Nothing))
                Next
            End If
            Return Entry
        Catch ex As Exception
            LogError(ex)
        Finally
            ds.Dispose()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Each recent search goes to the cache folder under the name that tsmRemoveResults_Click and
    ''' TrimResults delete.
    ''' </summary>
    Public Sub SaveCache()
        Try
            For Each Entry As ResultCacheEntry In ResultsCache
                SaveResults(sCachePath, FixFileName(Entry.ToString), Nothing, Entry)
            Next
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' tscTargets is sorted, and ResultsCache position must stay the combo's index + 1, so each
    ''' entry goes into the cache where the combo put it.
    ''' </summary>
    Public Sub RestoreCache()
        Dim Entry As ResultCacheEntry, Index As Integer
        Try
            For Each F As FileInfo In New DirectoryInfo(sCachePath).GetFiles("*.xml")
                Entry = LoadResults(F.FullName)
                If Not Entry Is Nothing Then
                    Index = frmGasFinder.tscTargets.Items.Add(Entry)
                    If Index < ResultsCache.Count Then
                        ResultsCache.Add(Entry, Entry.ToString, Index + 1)
                    Else
                        ResultsCache.Add(Entry, Entry.ToString)
                    End If
                End If
            Next
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' GF.cfg holds one "Key=Value" line a setting; frmGasFinder.LoadUserConfig reads it back.
    ''' </summary>
    Public Sub SaveUserConfig()
        Dim sw As StreamWriter
        Try
            sw = New StreamWriter(sAppPath & ConfigFile)
            With frmGasFinder
                sw.WriteLine("Left=" & .Left)
                sw.WriteLine("Top=" & .Top)
                sw.WriteLine("Width=" & .Width)
                sw.WriteLine("Height=" & .Height)
                sw.WriteLine("AutoRun=" & TorF(bAutoFind))
                sw.WriteLine("Browser=" & CInt(DefaultBrowser))
                sw.WriteLine("Zip=" & SearchForms.GetFieldValue("txtZipCode", .pnlSearchForm))
                sw.WriteLine("Radius=" & SearchForms.GetFieldValue("txtRadius", .pnlSearchForm))
            End With
            sw.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' GF.PVD holds one line a site: "T" or "F", a tab, the site's name. A site it doesn't name
    ''' keeps the check that frmChooseProviders.Init gave it.
    ''' </summary>
    Public Sub LoadSearchProviders()
        Dim sr As StreamReader, Pair() As String
        Try
            sr = New StreamReader(sAppPath & ProvidersFile)
            While Not sr.EndOfStream
                Pair = Split(sr.ReadLine, vbTab, 2)
                If UBound(Pair) = 1 Then
                    For Each lvi As ListViewItem In frmChooseProviders.lvwProviders.Items
                        If lvi.SubItems(1).Text = Pair(1) Then lvi.Checked = BoolVal(Pair(0))
                    Next
                End If
            End While
            sr.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Public Sub SaveSearchProviders()
        Dim sw As StreamWriter
        Try
            sw = New StreamWriter(sAppPath & ProvidersFile)
            For Each lvi As ListViewItem In frmChooseProviders.lvwProviders.Items
                sw.WriteLine(TorF(lvi.Checked) & vbTab & lvi.SubItems(1).Text)
            Next
            sw.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

End Module
