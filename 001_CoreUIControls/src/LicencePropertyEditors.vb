''' <summary>
''' Supplies a design-time drop-down editor and a display converter for a property that holds a list
''' of licence levels. EditValue fills a checkbox list view inside a LicencingEditor with five fixed
''' levels, ticks those already in the value (or sets the editor's Independent flag instead), shows
''' it through the Windows Forms editor service, then builds a new list from the ticked items or a
''' single Independent entry. Selecting an item closes the drop-down through the shared
''' editor-service field. The converter renders such a list as pipe-joined level names,
''' "(independent)" or "(not set)".
''' </summary>
Public Class LicencePropertyEditor
    Inherits System.Drawing.Design.UITypeEditor
    ''' <summary>
    ''' Set at the start of each EditValue call and read by Listbox_ItemSelected to close the
    ''' drop-down, so it is only meaningful while an edit is open.
    ''' </summary>
    Private m_clsEditorService As System.Windows.Forms.Design.IWindowsFormsEditorService

    Public Overloads Overrides Function GetEditStyle(context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(context As System.ComponentModel.ITypeDescriptorContext,
     provider As System.IServiceProvider,
     value As Object) As Object
        Dim lstReturn As List(Of Ixleza.ERP.Licencing.LicenceLevels) = New List(Of Ixleza.ERP.Licencing.LicenceLevels)
        m_clsEditorService = CType(
                                provider.GetService(GetType(Windows.Forms.Design.IWindowsFormsEditorService)), Windows.Forms.Design.IWindowsFormsEditorService)

        If m_clsEditorService Is Nothing Then
            ' Without the editor service there is no drop-down host, so the base editor handles
            ' it, which hands back the value unchanged.
            Return MyBase.EditValue(provider, value)
        End If

        Dim lic As New LicencingEditor(Me.m_clsEditorService)
        ' Attached before the items are added and detached once the drop-down has closed.
        AddHandler lic.lstLicences.ItemSelectionChanged, AddressOf Listbox_ItemSelected

        With lic.lstLicences
            .ViewSettingsDetails.ImageSize = Size.Empty
            .ViewSettingsDetails.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox
            .ViewSettingsDetails.FullRowSelect = True
            .ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single
        End With
        lic.lstLicences.Items.Clear()
        Dim lvItem As Infragistics.Win.UltraWinListView.UltraListViewItem = Nothing
        ' The level is used as both key and text, and the LicenceID column gets its numeric form
        ' through Val.
        lvItem = lic.lstLicences.Items.Add(Ixleza.ERP.Licencing.LicenceLevels.Community, Ixleza.ERP.Licencing.LicenceLevels.Community)
        lvItem.SubItems.Item("LicenceID").Value = Val(Ixleza.ERP.Licencing.LicenceLevels.Community)
        lvItem = lic.lstLicences.Items.Add(Ixleza.ERP.Licencing.LicenceLevels.Base, Ixleza.ERP.Licencing.LicenceLevels.Base)
        lvItem.SubItems.Item("LicenceID").Value = Val(Ixleza.ERP.Licencing.LicenceLevels.Base)
        lvItem = lic.lstLicences.Items.Add(Ixleza.ERP.Licencing.LicenceLevels.Corporate, Ixleza.ERP.Licencing.LicenceLevels.Corporate)
        lvItem.SubItems.Item("LicenceID").Value = Val(Ixleza.ERP.Licencing.LicenceLevels.Corporate)
        lvItem = lic.lstLicences.Items.Add(Ixleza.ERP.Licencing.LicenceLevels.ProjectManagement, Ixleza.ERP.Licencing.LicenceLevels.ProjectManagement)
        lvItem.SubItems.Item("LicenceID").Value = Val(Ixleza.ERP.Licencing.LicenceLevels.ProjectManagement)
        lvItem = lic.lstLicences.Items.Add(Ixleza.ERP.Licencing.LicenceLevels.ServiceManagement, Ixleza.ERP.Licencing.LicenceLevels.ServiceManagement)
        lvItem.SubItems.Item("LicenceID").Value = Val(Ixleza.ERP.Licencing.LicenceLevels.ServiceManagement)

        Dim value2 As List(Of Ixleza.ERP.Licencing.LicenceLevels) = CType(
            value, List(Of Ixleza.ERP.Licencing.LicenceLevels))

        ' Independent takes precedence: when present, only the editor flag is set and no items are
        ' ticked.
        If value2.Contains(Ixleza.ERP.Licencing.LicenceLevels.Independent) = True Then
            lic.Independent = True
        Else
            lic.Independent = False
            For Each lvwitem As Infragistics.Win.UltraWinListView.UltraListViewItem In lic.lstLicences.Items
                ' Matching converts each item's key with Val, so it relies on the key text being
                ' the level's numeric value.
                If value2.Contains(Val(lvwitem.Key)) = True Then
                    lvwitem.CheckState = CheckState.Checked
                End If
            Next
        End If

        ' Blocks until the drop-down closes, either through Listbox_ItemSelected or by the user
        ' dismissing it.
        m_clsEditorService.DropDownControl(lic)

        ' The result is always built, but it is only returned when the editor reports OK. For
        ' example, value [Base] with Corporate also ticked and OK returns Base and Corporate in
        ' CheckedItems order.
        If lic.Independent = False Then
            For Each lvwitem As Infragistics.Win.UltraWinListView.UltraListViewItem In lic.lstLicences.CheckedItems
                lstReturn.Add(CType(lvwitem.Key, Ixleza.ERP.Licencing.LicenceLevels))
            Next
        Else
            lstReturn.Add(Ixleza.ERP.Licencing.LicenceLevels.Independent)
        End If
        lic.lstLicences.Items.Clear()
        RemoveHandler lic.lstLicences.ItemSelectionChanged, AddressOf Listbox_ItemSelected
        If lic.DialogResult = Windows.Forms.DialogResult.OK Then
            Return lstReturn
        End If
        ' Any other dialog result keeps the original list, so the property is left unchanged.
        Return value
    End Function

    Private Sub Listbox_ItemSelected(ByVal sender As Object, e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs)
        Try
            ' Errors while closing are swallowed so a selection click cannot throw out of the
            ' event handler.
            m_clsEditorService.CloseDropDown()
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Turns a licence-level list into the text the property grid shows for it.
''' </summary>
Public Class LicencePropertyConverter
    Inherits System.ComponentModel.TypeConverter

    Public Overrides Function CanConvertTo(context As System.ComponentModel.ITypeDescriptorContext,
     destinationType As Type) As Boolean
        If destinationType Is GetType(List(Of Ixleza.ERP.Licencing.LicenceLevels)) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destinationType)
        End If
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function ConvertTo(context As System.ComponentModel.ITypeDescriptorContext,
     culture As System.Globalization.CultureInfo,
     value As Object,
     destinationType As System.Type) As Object
        Try
            Dim strReturn As String = ""
            Dim lstLicences As List(Of Ixleza.ERP.Licencing.LicenceLevels) = CType(value, List(Of Ixleza.ERP.Licencing.LicenceLevels))


            ' Independent overrides everything else, so [Base, Independent] displays only
            ' "(independent)".
            If lstLicences.Contains(Ixleza.ERP.Licencing.LicenceLevels.Independent) Then
                Return "(independent)"
            End If

            ' Names are joined with "|" in list order, so [Community, Corporate] gives
            ' "Community|Corporate". An empty list leaves strReturn empty and falls through to
            ' "(not set)".
            For Each itmLic As Ixleza.ERP.Licencing.LicenceLevels In lstLicences
                If strReturn.Length = 0 Then
                    strReturn &= itmLic.ToString
                Else
                    strReturn &= "|" & itmLic.ToString
                End If
            Next

            If strReturn.Length > 0 Then
                Return strReturn
            Else
                Return "(not set)"
            End If

        Catch
            ' Any failure, such as a value that is not a list, is rethrown as InvalidCastException
            ' with the value converted to a string as its message.
            Throw New InvalidCastException(CType(value, [String]))
        End Try
    End Function

    Public Overloads Overrides Function GetPropertiesSupported(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' Returning False stops the grid from expanding the property into sub-properties, so only
        ' the text above appears.
        Return False
    End Function
End Class
