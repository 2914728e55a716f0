' Shows an object's properties in the embedded detail control, lets the user edit them, and on OK
' writes the values back in two places: to the object's properties through reflection, and to its
' attached data row, after which the data binding pushes the change to the databases.
' ShowWithObject sets the object, its owning objSELLEREXObjects and whether business rules apply,
' then DisplayDialog fills the control and shows the form modally. When rules are used, OK first
' takes a snapshot of every property value, so that a refusal can restore them with
' ResetProperties instead of saving. GetValue turns each edit control into a typed value for both
' write paths.
Imports FrameworkObjects
Imports calbeVel.ControlLibrary

Namespace Dialogs
''' <summary>
''' dlgSELLEREXObjectDetail is a dialog used to display a calbeVelObjectDetail in a form.
''' </summary>
Public Class dlgSELLEREXObjectDetail
    Inherits dlgDefault
    ''' <summary>
    ''' Property values keyed by property name. CacheProperties fills it before the edits are
    ''' applied, and ResetProperties reads it back when the rules deny the change.
    ''' </summary>
    Dim l_CachedProperties As New Generic.Dictionary(Of String, Object)

#Region "Public Properties"

    <System.ComponentModel.Description("The calbeVel Object to Display")> _
<System.ComponentModel.Category("calbeVel Objects")> _
    Public Property ObjectToDisplay() As Object


    <System.ComponentModel.Category("calbeVel Objects")> _
    <System.ComponentModel.Description("The main calbeVelObjects attached to the project.")> _
    Public Property SELLEREXObject() As objSELLEREXObjects

    <System.ComponentModel.Description("The main business rules attached to the project.")> _
    <System.ComponentModel.Category("calbeVel Business Rules")> _
    Public Property SELLEREXBusinessRules() As calbeVel.BusinessRulesAndSupport.BusinessRuleObjects


    <System.ComponentModel.Description("A boolean value determining if the business rules should be applied.")> _
    <System.ComponentModel.Category("calbeVel Business Rules")> _
    Public Property UseBusinessRules() As Boolean

#End Region

#Region "Form Events"
    ''' <summary>
    ''' The steps run in a fixed order: take the snapshot, apply the controls to the object's
    ''' properties, run the rules, then save or roll back. The snapshot must come before the
    ''' property writes, or a refusal would restore values that were already edited.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            If UseBusinessRules Then
                CacheProperties()
            End If
        Catch ex As System.Exception
            Throw New Exception("Error caching properties")
        End Try
        Try
            ' Only controls with a Tag take part, and the Tag's LabelString names the target
            ' property. A control for which GetValue returns Nothing is skipped, so its property
            ' keeps its old value. A LabelString that matches no property on the object is skipped
            ' as well.
            For Each l_objC As Object In CalbeVelObjectDetailMain.Controls
                If l_objC.Tag IsNot Nothing Then
                    Dim l_objValue As Object = Me.GetValue(l_objC)
                    If l_objValue IsNot Nothing Then
                        Try
                            Dim m_PropInfo As System.Reflection.PropertyInfo = Me.ObjectToDisplay.GetType().GetProperty(l_objC.Tag.LabelString)

                            If m_PropInfo IsNot Nothing Then
                                m_PropInfo.SetValue(Me.ObjectToDisplay, l_objValue, Nothing)
                            End If
                        Catch ex As System.Exception
                            Throw New Exception("Error Updating Form Data: " & l_objC.Tag.LabelString, ex)
                        End Try
                    End If
                End If
            Next
            If UseBusinessRules Then
                Dim l_bAllow As Boolean = False
                Dim l_Dlg As Dialogs.dlgBusinessRule
                l_Dlg = New dlgBusinessRule(SELLEREXBusinessRules)
                ' The rule dialog runs synchronously against the object after it has been updated,
                ' so the rules judge the new values. Allow must be read before Dispose.
                l_Dlg.StartProcessSynch(Me.ObjectToDisplay, calbeVel.BusinessRulesAndSupport.BusinessRuleObjects.RequestAction.Change, Nothing)
                l_bAllow = l_Dlg.Allow
                l_Dlg.Dispose()

                If l_bAllow = True Then
                    UpdateData()
                Else
                    ' On a denial the snapshot is restored and nothing is written to the data row
                    ' or the databases.
                    ResetProperties()
                End If
            Else
                UpdateData()
            End If


        Catch ex As System.Exception
            Throw New Exception("Error Updating Form Data", ex)
        End Try
        ' DialogResult is OK both when the edit was saved and when the rules rolled it back.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Combo boxes get their selection only once the form is shown, from the tag's ControlValue.
    ''' The comparison is by exact type name, so a control derived from ComboBox is not matched.
    ''' </summary>
    Private Sub dlgSELLEREXObjectDetail_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        For Each Ctrl As Control In Me.CalbeVelObjectDetailMain.Controls
            If Ctrl.GetType().ToString() = GetType(System.Windows.Forms.ComboBox).ToString Then
                Dim l_myCombo As ComboBox = Ctrl
                l_myCombo.SelectedItem = Ctrl.Tag.ControlValue
            End If
        Next
    End Sub


#End Region
#Region "Form Public Methods"
    ''' <summary>
    ''' With no rules, pressing OK saves straight away and no snapshot is taken.
    ''' </summary>
    Public Sub ShowWithObject(ByRef ObjectToDisplay As Object, ByRef sellerexObject As objSELLEREXObjects)
        Me.ObjectToDisplay = ObjectToDisplay
        Me.SELLEREXObject = sellerexObject
        Me.UseBusinessRules = False
        Me.DisplayDialog()
    End Sub
    Public Sub ShowWithObject(ByRef ObjectToDisplay As Object, ByRef sellerexObject As objSELLEREXObjects, ByRef BusinessRules As calbeVel.BusinessRulesAndSupport.BusinessRuleObjects)
        Me.ObjectToDisplay = ObjectToDisplay
        Me.SELLEREXObject = sellerexObject
        Me.SELLEREXBusinessRules = BusinessRules
        Me.UseBusinessRules = True
        Me.DisplayDialog()
    End Sub
#End Region
#Region "Form Private Methods"
    ''' <summary>
    ''' If the object is Nothing, no dialog is shown. ShowDialog blocks until OK or Cancel closes
    ''' the form, so ShowWithObject returns only after the editing has finished.
    ''' </summary>
    Private Sub DisplayDialog()
        Try
            If Me.ObjectToDisplay IsNot Nothing Then
                Me.CalbeVelObjectDetailMain.DisplayObject(Me.ObjectToDisplay, Me.SELLEREXObject)
                Me.SetText()
                Me.ShowDialog()
            End If
        Catch ex As Exception
            Throw New Exception("DisplayDialog", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every public property through reflection. The dictionary is cleared first, so each
    ''' press of OK starts a fresh snapshot.
    ''' </summary>
    Private Sub CacheProperties()
        l_CachedProperties.Clear()
        For Each l_PropInfo As System.Reflection.PropertyInfo In Me.ObjectToDisplay.GetType().GetProperties()
            l_CachedProperties.Add(l_PropInfo.Name, l_PropInfo.GetValue(Me.ObjectToDisplay, Nothing))
        Next
    End Sub
    ''' <summary>
    ''' Every cached property with a setter is written back, not just edited ones. A property
    ''' without a setter was not edited either, so it is left alone.
    ''' </summary>
    Private Sub ResetProperties()
        For Each l_objkeyValue As Generic.KeyValuePair(Of String, Object) In l_CachedProperties
            Dim m_PropInfo As System.Reflection.PropertyInfo = Me.ObjectToDisplay.GetType().GetProperty(l_objkeyValue.Key)

            If m_PropInfo.CanWrite Then m_PropInfo.SetValue(Me.ObjectToDisplay, l_objkeyValue.Value, Nothing)
        Next

    End Sub
    ''' <summary>
    ''' Writes each tagged control's value into the AttachedDataRow column named by
    ''' Tag.ActualDataColumn. One ManualUpdateDatabases call after the loop then persists them all.
    ''' A failure in a column is reported with that column's name.
    ''' </summary>
    Private Sub UpdateData()
        Try
            For Each l_objC As Object In Me.CalbeVelObjectDetailMain.Controls
                If l_objC.Tag IsNot Nothing Then
                    Dim l_objDC As System.Data.DataColumn = l_objC.Tag.ActualDataColumn
                    Dim l_objValue As Object = Me.GetValue(l_objC)
                    If l_objValue IsNot Nothing Then
                        Try
                            Me.ObjectToDisplay.AttachedDataRow.Item(l_objDC) = l_objValue
                        Catch ex As System.Exception
                            Throw New Exception("Error Saving Form Data: " & l_objDC.ColumnName, ex)
                        End Try

                    End If
                End If
            Next
            Me.SELLEREXObject.SELLEREXDatabinding.ManualUpdateDatabases()
        Catch ex As System.Exception
            Throw New Exception("Error Saving Form Data", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses a case by the exact runtime type name, so a control of a derived type falls to Case
    ''' Else. Its Nothing result tells both callers not to write that field. Members are reached by
    ''' late binding.
    ''' </summary>
    Private Function GetValue(ByRef ControlToParse As Object) As Object
        Dim cntrlType As String
        cntrlType = ControlToParse.GetType().ToString()
        Select Case cntrlType
            Case GetType(System.Windows.Forms.TextBox).ToString
                ' If the text is not a valid GUID, the Guid constructor throws, and the callers
                ' wrap that error.
                If ControlToParse.ReadOnly = True Then
                    'data is a guid
                    Return New Guid(ControlToParse.Text.ToString)
                Else
                    Return ControlToParse.Text
                End If

            Case GetType(System.Windows.Forms.NumericUpDown).ToString
                'data is an integer
                Return CType(ControlToParse.Value, System.Int32)
            Case GetType(zalvevikDateTime).ToString
                'data is a date/time
                Return ControlToParse.DateTimeValue
            Case GetType(System.Windows.Forms.MaskedTextBox).ToString
                'data is a double
                Return CType(ControlToParse.Text, System.Double)
            Case GetType(System.Windows.Forms.ComboBox).ToString
                ' Returns Nothing when no item is selected, so that field keeps its value.
                Return ControlToParse.SelectedValue
            Case GetType(calbeVel.ControlLibrary.RecurrenceDaysOfWeek).ToString
                Return ControlToParse.DaysOfWeek
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Builds the title from the object's runtime type. Loading docks and order details look up
    ''' their parent through SELLEREXObject by GUID to show the parent's description or entry ID.
    ''' Any other type keeps the current title.
    ''' </summary>
    Private Sub SetText()
        Select Case Me.ObjectToDisplay.GetType().ToString()
            Case GetType(objWarehouse).ToString()
                Me.Text = "Details for Warehouse: " + Me.ObjectToDisplay.Description
            Case GetType(objLoadingDock).ToString()
                Me.Text = "Details for Warehouse: " + Me.SELLEREXObject.GetWarehouseFromGUID(Me.ObjectToDisplay.WarehouseID).Description + " Loading Dock: " + Me.ObjectToDisplay.Description
            Case GetType(objShipment).ToString()
                Me.Text = "Details for Shipment: " + Me.ObjectToDisplay.Description
            Case GetType(objOrderHeader).ToString()
                Me.Text = "Details for Order Header: " + Me.ObjectToDisplay.OrderEntryID.ToString()
            Case GetType(objOrderDetail).ToString()
                Me.Text = "Details for Order Header: " + Me.SELLEREXObject.GetOrderHeaderFromGUID(Me.ObjectToDisplay.OrderID).OrderEntryID.ToString() + " LineNumber: " + Me.ObjectToDisplay.LineNumber.ToString()
            Case GetType(objCargoType).ToString()
                Me.Text = "Details for Cargo Type: " + Me.ObjectToDisplay.Description
            Case GetType(objLoadingDockException).ToString()
                Me.Text = "Details for Loading Dock Exception: " + Me.ObjectToDisplay.Description
            Case GetType(objRecurrence).ToString()
                Me.Text = "Details for Recurrence: " + Me.ObjectToDisplay.Description
            Case Else
        End Select
    End Sub
#End Region

End Class
End Namespace
