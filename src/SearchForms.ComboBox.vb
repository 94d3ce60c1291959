Option Explicit On
Option Infer Off

Partial Module SearchForms

  ''' <summary>
  ''' A text field is an editable box that keeps the terms typed in it; a combo field is a fixed
  ''' list. Neither is sorted, because a field map picks its codes by index. Only a text field
  ''' gets the field menu, which acts on the box that was right-clicked.
  ''' </summary>
  Private Function CreateComboBox(ByVal Field As Field, ByVal IsText As Boolean) As ComboBox

    Dim Combo As New ComboBox

    Try

      With Combo
        If IsText Then
          .DropDownStyle = ComboBoxStyle.DropDown
          .ContextMenuStrip = frmGasFinder.cmsFields
          AddHandler .MouseDown, AddressOf frmGasFinder.CustomSearchCboMouseDown
        Else
          .DropDownStyle = ComboBoxStyle.DropDownList
        End If
      End With

    Catch ex As Exception

      LogError(ex, Nothing, Nothing)

    End Try

    Return Combo

  End Function

End Module
