Imports GasFinder

''' <summary>
''' Job 1: the start, through the real frmGasFinder and the shipped data files.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartBuildsTheSearchFieldsTheSitesAndTheirChoices()
        Dim Form As frmGasFinder = Main()
        ' All three fields are cast to ComboBox. The zip and radius fields are editable combo
        ' boxes, as the DropDown style check shows.
        Dim Fields = OnUI(Function() From Name In {"txtZipCode", "txtRadius", "cboGrade"}
                                     Select CType(SearchForms.FindControl(Name, Form.pnlSearchForm), ComboBox))
        Assert.Equal({ComboBoxStyle.DropDown, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList},
                     OnUI(Function() Fields.Select(Function(c) c.DropDownStyle).ToArray()))
        Assert.Equal({"Regular", "Plus", "Premium", "Diesel"},
                     OnUI(Function() Fields(2).Items.Cast(Of String)().ToArray()))
        ' Every field must end left of the Find button and fit within the search panel's height.
        Assert.True(OnUI(Function() Fields.All(Function(c) c.Right < Form.btnSearch.Left AndAlso c.Bottom <= Form.pnlSearchForm.Height)))

        Dim Sites = {"Gas Price Watch", "Pump Prices", "Fuel Finder"}
        Assert.Equal(Sites, OnUI(Function() Globals.GasProviders.Cast(Of Provider)().Select(Function(p) p.Name).ToArray()))
        Dim Rows = OnUI(Function() ChooseSites().lvwProviders.Items.Cast(Of ListViewItem)() _
                                   .Select(Function(r) r.SubItems(1).Text & "=" & r.Checked).ToArray())
        Assert.Equal(Sites.Select(Function(s) s & "=True"), Rows)
        Assert.Equal("", StartErrors)

        ' A map block for a site that GF.XML does not name is dropped, and not given to the site
        ' before it.
        Dim MapFile As String = Folder & "cboGrade.map"
        Dim Shipped As String = File.ReadAllText(MapFile)
        ' Codes reloads the field maps into the current search form. It returns the codes mapped
        ' for cboGrade on the given site, taken from that site's URL entry in pane 1.
        Dim Codes = Function(Site As String) OnUI(Function()
                                                      SearchForms.LoadFieldMaps(Globals.CurrentSearchForm, Form.pnlSearchForm)
                                                      Dim URL As SearchForms.URLEntry = Globals.CurrentSearchForm.Panes(1).URLs(Site)
                                                      Return String.Join(",", CType(URL.FieldMaps("cboGrade"), Collection).Cast(Of String)())
                                                  End Function)
        Try
            ' In this map, #DISPLAY lists the shown values and each #PROVIDER block gives one
            ' site's codes line by line. Old Site's block comes last, right after Gas Price
            ' Watch's.
            File.WriteAllText(MapFile, String.Join(vbLf, {"#DISPLAY", "Regular", "Plus", "#END",
                                                          "#PROVIDER", "Gas Price Watch", "1", "2",
                                                          "#PROVIDER", "Old Site", "r", "p", "#END"}))
            ' Gas Price Watch keeps only its own two codes; Old Site's r and p are not appended to
            ' them.
            Assert.Equal("1,2", Codes("Gas Price Watch"))
        Finally
            ' The shipped file is written back and loaded again, so later tests see the real maps.
            File.WriteAllText(MapFile, Shipped)
            Codes("Gas Price Watch")
        End Try
    End Sub

End Class
