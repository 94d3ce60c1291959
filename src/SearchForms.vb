' Builds a search form's controls at run time from a DataSet description, then reads and writes
' their values. DataSetToSearchForm turns the Globals, Panes, Labels, Fields and per-pane URL
' tables into Pane, FieldLabel, Field and URLEntry objects. CreateSearchForm then adds one control
' per label and field to a single host panel, tagged with its name, and LoadFieldMaps fills combo
' lists and per-URL line lists from .map files. The value routines find a field's definition
' through the global CurrentSearchForm and its control by tag, so both must describe the same
' form. Errors inside each routine's Try are logged through LogError rather than passed on.
Option Explicit On
Option Infer Off

Imports System.IO

Partial Module SearchForms

  ''' <summary>
  ''' Labels and fields of every pane go into the same HostPanel, so FindControl can later locate
  ''' any of them there by tag. Field maps are loaded last because LoadFieldMaps looks up the combo
  ''' controls created just before.
  ''' </summary>
  Public Sub CreateSearchForm(ByVal SearchForm As SearchForm, ByVal HostPanel As Panel)

    Dim Pane As SearchForms.Pane = Nothing

    Try

      For Each Pane In SearchForm.Panes
        CreatePaneFields(SearchForm, Pane, HostPanel)
      Next

      LoadFieldMaps(SearchForm, HostPanel)

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  Private Sub CreatePaneFields(ByVal SearchForm As SearchForm, ByVal Pane As Pane, ByVal Container As Control)

    Dim Label As FieldLabel
    Dim Field As Field

    Try

      With Pane

        ' Labels are added before fields, and CreateField brings each field control to the front,
        ' so a field overlapping a label is drawn on top of it.
        For Each Label In .FieldLabels
          CreateLabel(Label, Container)
        Next

        For Each Field In .Fields
          CreateField(Field, Container)
        Next

      End With

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  Private Function CreateLabel(ByVal FieldLabel As FieldLabel, ByRef Container As Control) As Label

    Dim Label As New Label

    Try

      With Label

        ' Label names must differ from field names, because labels are added first and FindControl
        ' returns the first control whose tag matches.
        .Tag = FieldLabel.Name
        ' FieldLabel.Size is a Point whose X holds the width and Y the height, as its constructor
        ' sets them.
        .Size = FieldLabel.Size
        .TextAlign = Max(FieldLabel.Alignment, ContentAlignment.MiddleLeft)
        Container.Controls.Add(Label)
        ' This is set after the Add, so the tab index is the label's 1-based position among the
        ' container's controls; for example, the third control added gets 3.
        .TabIndex = Container.Controls.Count
        .Location = FieldLabel.Location
        .Text = FieldLabel.Text

      End With

      Return Label

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)
      Return Nothing

    End Try

  End Function

  Private Function CreateField(ByVal Field As Field, ByRef Container As Control) As Control

    Dim FieldControl As Control = Nothing

    Try

      ' Create and add the appropriate control for the requested field type
      Select Case Field.FieldType

        Case SearchForms.Field.FieldTypes.FT_DISPLAY
          FieldControl = New Label

        ' FT_TEXT and FT_COMBO both go through CreateComboBox and differ only in its second
        ' argument.
        Case SearchForms.Field.FieldTypes.FT_TEXT
          FieldControl = CreateComboBox(Field, True)

        Case SearchForms.Field.FieldTypes.FT_CHECK
          FieldControl = New CheckBox

        Case SearchForms.Field.FieldTypes.FT_COMBO
          FieldControl = CreateComboBox(Field, False)

        Case SearchForms.Field.FieldTypes.FT_DATE
          FieldControl = New DateTimePicker

      End Select

      ' Field types with no case above (FT_NONE, FT_RADIO, FT_CHECKED_COMBO, FT_IMAGE, FT_SHAPE)
      ' leave FieldControl as Nothing. The member calls below then raise an exception, which the
      ' Catch logs, and the function returns Nothing.
      Container.Controls.Add(FieldControl)
      FieldControl.BringToFront()

      With FieldControl
        ' The tag carries the field name that FindControl, GetFieldValue and SetFieldValue use to
        ' find this control again. Unlike a label's, the tab index comes from the definition's
        ' TabOrder.
        .Tag = Field.Name
        .TabIndex = Field.TabOrder
        .Size = Field.Size
        .Location = Field.Location
      End With

      Return FieldControl

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Returns text for FT_TEXT, the strings "True" or "False" for FT_CHECK, and the selected item
  ''' for FT_COMBO (Nothing when none is selected). For FT_DATE it returns a short or long date
  ''' string, following the picker's format. FT_DISPLAY, unknown fields, controls missing from
  ''' HostPanel and failed casts all give Nothing.
  ''' </summary>
  Public Function GetFieldValue(ByVal FieldName As String, ByVal HostPanel As Panel) As Object

    Dim Field As SearchForms.Field
    Dim FieldControl As Control

    Try

      ' The lookup ignores case but covers only CurrentSearchForm.Panes(1); the control is then
      ' searched under the definition's own spelling of the name.
      Field = FindField(FieldName)
      If Not Field Is Nothing Then

        FieldControl = FindControl(Field.Name, HostPanel)
        If Not FieldControl Is Nothing Then

          Select Case Field.FieldType

            Case SearchForms.Field.FieldTypes.FT_TEXT
              Return FieldControl.Text

            Case SearchForms.Field.FieldTypes.FT_CHECK
              Dim Check As CheckBox = CType(FieldControl, CheckBox)
              If Check.Checked Then Return "True" Else Return "False"

            Case SearchForms.Field.FieldTypes.FT_COMBO
              Dim Combo As ComboBox = CType(FieldControl, ComboBox)
              Return Combo.SelectedItem

            Case SearchForms.Field.FieldTypes.FT_DATE
              Dim Pick As DateTimePicker
              Pick = CType(FieldControl, DateTimePicker)
              If Pick.Format = DateTimePickerFormat.Short Then Return Pick.Value.ToShortDateString Else Return Pick.Value.ToLongDateString

          End Select

        End If

      End If

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' FT_DISPLAY and FT_TEXT take the value as text, FT_CHECK goes through CBool (so "True" or
  ''' "False" from GetFieldValue round-trips), and FT_DATE goes through CDate. A value that cannot
  ''' be converted raises an exception that is only logged, leaving the control unchanged.
  ''' </summary>
  Public Sub SetFieldValue(ByVal FieldName As String, ByVal Value As Object, ByVal HostPanel As Panel)

    Dim Field As SearchForms.Field
    Dim FieldControl As Control

    Try

      Field = FindField(FieldName)
      If Not Field Is Nothing Then

        FieldControl = FindControl(Field.Name, HostPanel)
        If Not FieldControl Is Nothing Then

          Select Case Field.FieldType

            Case SearchForms.Field.FieldTypes.FT_DISPLAY
              FieldControl.Text = Value

            Case SearchForms.Field.FieldTypes.FT_TEXT
              FieldControl.Text = Value

            Case SearchForms.Field.FieldTypes.FT_CHECK
              Dim Check As CheckBox = CType(FieldControl, CheckBox)
              Check.Checked = CBool(Value)

            Case SearchForms.Field.FieldTypes.FT_COMBO
              Dim Combo As ComboBox = CType(FieldControl, ComboBox)
              ' A Nothing value leaves the combo's current selection as it is rather than clearing
              ' it; matching the value to an item is left to SetCbo.
              If Not (Value Is Nothing Or Combo Is Nothing) Then SetCbo(Combo, Value)

            Case SearchForms.Field.FieldTypes.FT_DATE
              Dim Pick As DateTimePicker
              Pick = CType(FieldControl, DateTimePicker)
              ' Both branches assign the same date; the picker's format only affects how
              ' GetFieldValue turns it back into a string.
              If Pick.Format = DateTimePickerFormat.Short Then Pick.Value = CDate(Value) Else Pick.Value = CDate(Value)

          End Select

        End If

      End If

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Works on any field whose control is a ComboBox, whatever its declared type. When InCbo does
  ''' not find Value, it is added to the list first, so SetCbo always has a matching item to select.
  ''' </summary>
  Public Sub SetOrAddFieldValue(ByVal FieldName As String, ByVal Value As String, ByVal HostPanel As Panel)

    Dim Field As SearchForms.Field
    Dim FieldControl As Control
    Dim Combo As ComboBox

    Try

      ' Visual Basic compares a String with Nothing as if Nothing were an empty string, so both
      ' Nothing and "" skip the update.
      If Not Value = Nothing Then

        Field = FindField(FieldName)
        If Not Field Is Nothing Then

          FieldControl = FindControl(Field.Name, HostPanel)
          If Not FieldControl Is Nothing AndAlso TypeOf FieldControl Is ComboBox Then

            Combo = CType(FieldControl, ComboBox)
            If Not Combo Is Nothing Then

              If Not InCbo(Combo, Value) Then Combo.Items.Add(Value)

              SetCbo(Combo, Value)

            End If

          End If

        End If

      End If

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  ' Locate a field's control by its tag (name)
  Public Function FindControl(ByVal FieldName As String, ByVal HostPanel As Panel) As Control

    Dim Control As Control

    Try

      ' Only direct children of HostPanel are searched, and the first control with a string tag
      ' equal to FieldName wins; controls whose tag is not a string are skipped.
      For Each Control In HostPanel.Controls
        If TypeOf Control.Tag Is String Then
          If Control.Tag = FieldName Then Return Control
        End If
      Next

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

    Return Nothing

  End Function

#Region "File Loading/Saving"

  Public Class FieldCodes

    Public FieldName As String
    Public Codes As New Collection

  End Class

  Public Class ProviderFieldCodes

    Public ProviderName As String
    Public Fields As New Collection

  End Class

  ''' <summary>
  ''' One provider entry of a pane, built from a row of that pane's URL table and stored in
  ''' Pane.URLs under its Name.
  ''' </summary>
  Public Class URLEntry

    Public Name As String
    Public Desc As String
    Public URL As String
    Public FormField As String
    Public FormSubmit As String

    ''' <summary>
    ''' LoadFieldMaps fills this with one Collection per mapped combo field, keyed by the field
    ''' name, holding the plain text lines ReadMapFile read for this provider.
    ''' </summary>
    Public FieldMaps As New Collection ' Collection of ProviderFieldCodes

    Sub New(ByVal Name As String, Optional ByVal URL As String = Nothing, Optional ByVal FormField As String = Nothing, Optional ByVal FormSubmit As String = Nothing)

      Me.Name = Name
      Me.URL = URL
      Me.FormField = FormField
      Me.FormSubmit = FormSubmit

    End Sub

  End Class

  ''' <summary>
  ''' Labels and fields are held in table order. URLs is keyed by entry name, which lets ReadMapFile
  ''' test a provider name with Contains; Collection keys are compared without regard to case.
  ''' </summary>
  Public Class Pane

    Public Name As String
    Public FieldLabels As New Collection
    Public Fields As New Collection
    Public URLs As New Collection

    Sub New(ByVal Name As String)

      Me.Name = Name

    End Sub

  End Class

  Public Class FieldLabel

    Public Name As String
    Public Field As String
    Public Location As Point
    Public Size As Point
    Public Alignment As ContentAlignment
    Public BorderStyle As BorderStyle
    Public Text As String

    Sub New()

    End Sub

    Sub New(ByVal Name As String, Optional ByVal Field As String = Nothing, Optional ByVal Left As Int16 = 0, Optional ByVal Top As Int16 = 0, Optional ByVal Width As Int16 = 0, Optional ByVal Height As Int16 = 0, Optional ByVal Alignment As ContentAlignment = ContentAlignment.MiddleLeft, Optional ByVal BorderStyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.None, Optional ByVal Text As String = Nothing)

      Me.Name = Name
      Me.Field = Field
      ' Location and Size are fields rather than properties, which is what allows their X and Y
      ' members to be set in place.
      Location.X = Left
      Location.Y = Top
      Size.X = Width
      Size.Y = Height
      Me.Alignment = Alignment
      Me.BorderStyle = BorderStyle
      Me.Text = Text

    End Sub

  End Class

  Public Class Field

    Public Name As String
    Public FieldType As FieldTypes
    Public Location As Point
    Public Size As Size
    Public Alignment As ContentAlignment
    Public BorderStyle As BorderStyle
    Public TabOrder As Int16

    Sub New()

    End Sub

    Sub New(ByVal Name As String, Optional ByVal FieldType As FieldTypes = FieldTypes.FT_TEXT, Optional ByVal Left As Int16 = 0, Optional ByVal Top As Int16 = 0, Optional ByVal Width As Int16 = 0, Optional ByVal Height As Int16 = 0, Optional ByVal Alignment As ContentAlignment = ContentAlignment.MiddleLeft, Optional ByVal BorderStyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.None, Optional ByVal TabOrder As Int16 = 0)

      Me.Name = Name
      Me.FieldType = FieldType
      Location.X = Left
      Location.Y = Top
      Size.Width = Width
      Size.Height = Height
      Me.Alignment = Alignment
      Me.BorderStyle = BorderStyle
      Me.TabOrder = TabOrder

    End Sub

    ''' <summary>
    ''' Returning Name makes a Field show its name wherever it is turned into text, such as in a
    ''' list.
    ''' </summary>
    Public Overrides Function ToString() As String

      Return Name

    End Function

    ''' <summary>
    ''' FT_FIRST and FT_LAST share their values with FT_DISPLAY and FT_SHAPE and bound the range 1
    ''' to 9 of real field types; FT_NONE (0) lies outside it.
    ''' </summary>
    Public Enum FieldTypes As Integer
      FT_NONE = 0
      FT_FIRST = 1
      FT_DISPLAY = 1
      FT_TEXT = 2
      FT_CHECK = 3
      FT_RADIO = 4
      FT_COMBO = 5
      FT_CHECKED_COMBO = 6
      FT_DATE = 7
      FT_IMAGE = 8
      FT_SHAPE = 9
      FT_LAST = 9
    End Enum

  End Class

  ''' <summary>
  ''' Panes are extracted before URLs because ExtractFormURLs walks SearchForm.Panes to find each
  ''' pane's table. An exception inside the Try is logged and Nothing is returned instead of a
  ''' partial form.
  ''' </summary>
  Public Function DataSetToSearchForm(ByVal dsForm As DataSet) As SearchForm

    Dim SearchForm As New SearchForm
    Dim dtGlobals As DataTable = dsForm.Tables("Globals")

    Try

      If Not dtGlobals Is Nothing Then ExtractFormGlobals(dtGlobals, SearchForm)
      If Not dsForm Is Nothing Then ExtractFormPanes(dsForm, SearchForm) : ExtractFormURLs(dsForm, SearchForm)

      Return SearchForm

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)
      Return Nothing

    End Try

  End Function

  Private Sub ExtractFormGlobals(ByVal dtGlobals As DataTable, ByRef SearchForm As SearchForm)

    ' Only the first row of Globals is read; any further rows are ignored.
    Dim drGlobals As DataRow = dtGlobals.Rows(0)

    Try

      With SearchForm

        .Name = ColValue(drGlobals, "Name", Nothing)
        .Description = ColValue(drGlobals, "Description", Nothing)

      End With

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  Private Sub ExtractFormURLs(ByVal dsForm As DataSet, ByRef SearchForm As SearchForm)

    Dim drURL As DataRow
    Dim dtURL As DataTable

    Try

      Dim Pane As SearchForms.Pane

      For Each Pane In SearchForm.Panes

        ' URL tables are named after their pane, so a pane named Main reads the table "URLMain"; a
        ' pane without such a table keeps an empty URLs collection.
        dtURL = dsForm.Tables("URL" & Pane.Name)

        If Not dtURL Is Nothing Then

          For Each drURL In dtURL.Rows
            ' The entry's Name is also its key in Pane.URLs. Two rows with the same Name make
            ' Collection.Add throw, which stops URL loading for the remaining rows and panes.
            Pane.URLs.Add(New URLEntry(ColValue(drURL, "Name", Nothing), ColValue(drURL, "URL", Nothing), ColValue(drURL, "Field", Nothing), ColValue(drURL, "Submit", Nothing)), ColValue(drURL, "Name", Nothing))
          Next

        End If

      Next

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Panes rows are numbered from 0 in table order, and the Pane column of Labels and Fields must
  ''' hold that number. LabelCount and FieldCount are passed by reference and never reset, so each
  ''' pane resumes where the previous one stopped, and both tables must be sorted by Pane. With Pane
  ''' values 0, 0, 1, pane 0 takes rows 0 and 1 and pane 1 takes row 2. With values 1, 0, pane 0
  ''' takes nothing, pane 1 takes row 0, and pane 0's row is never read.
  ''' </summary>
  Private Sub ExtractFormPanes(ByVal dsForm As DataSet, ByRef SearchForm As SearchForm)

    Dim drPane As DataRow
    Dim dtPanes, dtLabels, dtFields As DataTable
    Dim PaneCount As Int16 = 0
    Dim LabelCount As Int16
    Dim FieldCount As Int16

    Try

      dtPanes = dsForm.Tables("Panes")
      dtLabels = dsForm.Tables("Labels")
      dtFields = dsForm.Tables("Fields")

      FieldCount = 0
      LabelCount = 0

      ' A missing Panes table makes this loop throw; the exception is logged and the form is left
      ' with no panes.
      For Each drPane In dtPanes.Rows

        Dim Pane As New Pane(ColValue(drPane, "Name", Nothing))

        With Pane

          If Not dtLabels Is Nothing Then ExtractFormLabels(dtLabels, .FieldLabels, PaneCount, LabelCount)
          If Not dtFields Is Nothing Then ExtractFormFields(dtFields, .Fields, PaneCount, FieldCount)

        End With

        SearchForm.Panes.Add(Pane)
        PaneCount += 1

      Next

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  Private Sub ExtractFormLabels(ByVal dtLabels As DataTable, ByRef FieldLabels As Collection, ByVal OwnerRow As Int16, ByRef LabelRow As Int16)

    Dim drLabel As DataRow

    Try

      While LabelRow < dtLabels.Rows.Count

        drLabel = dtLabels.Rows(LabelRow)
        ' The first row of another pane ends this pane's labels without advancing LabelRow,
        ' leaving that row for the next call.
        If drLabel("Pane") <> OwnerRow Then Exit Sub

        ' Columns X, Y, W and H fill the Int16 position and size parameters; Align and Border
        ' supply the alignment and border style.
        FieldLabels.Add(New FieldLabel(ColValue(drLabel, "Name", Nothing), ColValue(drLabel, "Field", Nothing), ColValue(drLabel, "X", Nothing), ColValue(drLabel, "Y", Nothing), ColValue(drLabel, "W", Nothing), ColValue(drLabel, "H", Nothing), ColValue(drLabel, "Align", Nothing), ColValue(drLabel, "Border", Nothing), ColValue(drLabel, "Text", Nothing)))

        LabelRow += 1

      End While

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  Private Sub ExtractFormFields(ByRef dtFields As DataTable, ByRef Fields As Collection, ByVal OwnerRow As Int16, ByRef FieldRow As Int16)

    Dim drField As DataRow
    Dim Field As Field

    Try

      While FieldRow < dtFields.Rows.Count

        drField = dtFields.Rows(FieldRow)
        If drField("Pane") <> OwnerRow Then Exit Sub

        ' The Type column becomes the FieldTypes value, which decides the control CreateField
        ' builds and how its value is read and written.
        Field = New Field(ColValue(drField, "Name", Nothing), ColValue(drField, "Type", Nothing), ColValue(drField, "X", Nothing), ColValue(drField, "Y", Nothing), ColValue(drField, "W", Nothing), ColValue(drField, "H", Nothing), ColValue(drField, "Align", Nothing), ColValue(drField, "Border", Nothing), ColValue(drField, "TabOrder", Nothing))
        Fields.Add(Field)

        FieldRow += 1

      End While

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

#End Region

#Region "Field Maps"

  ''' <summary>
  ''' Returns the first field of CurrentSearchForm.Panes(1) whose name matches regardless of case;
  ''' for example, "state" finds a field named State.
  ''' </summary>
  Public Function FindField(ByVal FieldName As String) As SearchForms.Field
    Dim Field As SearchForms.Field

    FieldName = UCase(FieldName)

    Try
      For Each Field In CurrentSearchForm.Panes(1).Fields
        If UCase(Field.Name) = FieldName Then Return Field
      Next
    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Each FT_COMBO field with a file named sAppPath plus the field name plus ".map" gets its combo
  ''' list replaced from that file. No separator is inserted between sAppPath and the name. Every
  ''' URL entry of the pane also gets an empty Collection, keyed by the field name, for ReadMapFile
  ''' to fill.
  ''' </summary>
  Public Sub LoadFieldMaps(ByVal SearchForm As SearchForm, ByVal HostPanel As Panel)

    Dim FieldCombo As ComboBox
    Dim ComboControl As Control
    Dim Field As SearchForms.Field
    Dim MapFile As String
    Dim Pane As SearchForms.Pane
    Dim URL As URLEntry

    Try

      For Each Pane In SearchForm.Panes

        For Each URL In Pane.URLs
          ' Clearing first lets the method run again on the same form; otherwise adding the same
          ' field-name keys below would raise a duplicate-key exception.
          URL.FieldMaps.Clear()
        Next

        For Each Field In Pane.Fields

          If Field.FieldType = SearchForms.Field.FieldTypes.FT_COMBO Then

            MapFile = sAppPath & Field.Name & ".map"

            ' Dir returns an empty string when the file does not exist, so fields without a map
            ' file keep whatever items their combo already has.
            If Not Dir(MapFile) = vbNullString Then

              ComboControl = FindControl(Field.Name, HostPanel)

              If Not ComboControl Is Nothing AndAlso TypeOf ComboControl Is ComboBox Then

                FieldCombo = CType(ComboControl, ComboBox)
                FieldCombo.Items.Clear()

                For Each URL In Pane.URLs
                  ' These keyed Collections must exist before ReadMapFile runs, because it fetches
                  ' URL.FieldMaps.Item(FieldName) without checking.
                  URL.FieldMaps.Add(New Collection, Field.Name)
                Next

                ReadMapFile(Pane, Field.Name, MapFile, FieldCombo)

              End If

            End If

          End If

        Next

      Next

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Lines are skipped up to #DISPLAY (any case), and each line after it up to #END becomes a combo
  ''' item unless it is one character long or starts with #. After that, a #PROVIDER line followed
  ''' by a line naming one of the pane's URL entries opens a section. That section's plain lines go
  ''' into the entry's FieldMaps collection for this field until #END; other # lines are ignored.
  ''' </summary>
  Private Sub ReadMapFile(ByVal Pane As SearchForms.Pane, ByVal FieldName As String, ByVal MapFile As String, ByVal FieldCombo As ComboBox)

    Dim MapLine As String
    Dim ProviderFields As Collection = Nothing
    Dim CurrentProviderName As String = Nothing

    Try

      Dim sr As New StreamReader(MapFile)

      MapLine = Trim(sr.ReadLine)

      ' The line is read before the end check, so a #DISPLAY on the file's final line is never
      ' followed up and the file yields nothing.
      While Not sr.EndOfStream And Not UCase(MapLine) = "#DISPLAY"

        MapLine = Trim(sr.ReadLine)

      End While

      If Not sr.EndOfStream Then

        MapLine = Trim(sr.ReadLine)

        ' The end check comes before a line is added, so a display item on the last line of a file
        ' with no #END is not added.
        While Not sr.EndOfStream And Not UCase(MapLine) = "#END"

          If Len(MapLine) > 1 AndAlso Not Left(MapLine, 1) = "#" Then FieldCombo.Items.Add(MapLine)

          MapLine = Trim(sr.ReadLine)

        End While

        While Not sr.EndOfStream

          MapLine = Trim(sr.ReadLine)

          ' Empty lines do not start with #, so they reach the Else branch and are stored as empty
          ' values while a provider section is open.
          If Len(MapLine) > 0 AndAlso Left(MapLine, 1) = "#" Then

            ' Comment or end of section
            If UCase(MapLine) = "#END" Then

              ' End of section
              CurrentProviderName = Nothing

            ElseIf UCase(MapLine) = "#PROVIDER" Then

              CurrentProviderName = Nothing
              ' Start collecting the named provider's fields
              If Not sr.EndOfStream Then

                MapLine = Trim(sr.ReadLine)

                ' The name is accepted only if it is not on the file's last line and matches a key
                ' of Pane.URLs. Otherwise plain lines are ignored until the next #PROVIDER.
                If Not sr.EndOfStream And Not MapLine = vbNullString AndAlso Pane.URLs.Contains(MapLine) Then

                  CurrentProviderName = MapLine

                End If

              End If

            End If

          Else

            If CurrentProviderName <> Nothing Then

              Dim URL As URLEntry

              URL = CType(Pane.URLs.Item(CurrentProviderName), URLEntry)
              ProviderFields = CType(URL.FieldMaps.Item(FieldName), Collection)
              ProviderFields.Add(MapLine)

            End If

          End If

        End While

      End If

      sr.Close()
      sr.Dispose()

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

  End Sub

#End Region

End Module
