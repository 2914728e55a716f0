Imports System.Reflection

Namespace ControlLibrary
Public Class calbeVelObjectDetail
    ''' <summary>
    ''' Every event passes the input control itself as sender. Its Tag holds the DisplayControl,
    ''' which carries ActualDataColumn, LabelString and ControlValue, so a host reads the edited
    ''' field from sender.Tag.
    ''' </summary>
    Public Event TextBoxChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event TextBoxFloatChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event NumericValueChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event DateTimeChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event MaskFloatChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event ComboBoxChanged(ByRef sender As Object, ByRef e As System.EventArgs)
    Public Event DaysOfWeekValidating(sender As Object, e As System.ComponentModel.CancelEventArgs, DaysOfWeek() As Byte)

    ''' <summary>
    ''' This list is cleared and refilled on every DisplayObject call. It holds only the rows of the
    ''' record shown last.
    ''' </summary>
    Public ControlsToAdd As New List(Of calbeVel.UserInterface.DisplayControl)

    Dim l_LastBottom As Long
    Dim l_MaxLabel As Long
    Dim l_calbeVelObjectToDisplay As Object		'an FrameworkObjects.fwSELLEREXObjectBase-derived object
    Dim l_SELLEREXObject As FrameworkObjects.objSELLEREXObjects       'the parent object that contains l_calbeVelObjectToDisplay
    ''' <summary>
    ''' This is read only while the controls are built, so it must be set before DisplayObject to
    ''' take effect.
    ''' </summary>
    Dim l_UseMaskForDecimals As Boolean = True '// default to True to keep or current style of display $000,000.00

    Public Property LastBottom() As Long
        Get
            Return l_LastBottom
        End Get
        Set(ByVal Value As Long)
            l_LastBottom = Value
        End Set
    End Property

    Public Property MaxLabel() As Long
        Get
            Return l_MaxLabel
        End Get
        Set(ByVal Value As Long)
            l_MaxLabel = Value
        End Set
    End Property
    Public Property calbeVelObjectToDisplay() As Object
        Get
            Return l_calbeVelObjectToDisplay
        End Get
        Set(ByVal Value As Object)
            l_calbeVelObjectToDisplay = Value
        End Set
    End Property

    Public Property SELLEREXObject() As FrameworkObjects.objSELLEREXObjects
        Get
            Return l_SELLEREXObject
        End Get
        Set(ByVal Value As FrameworkObjects.objSELLEREXObjects)
            l_SELLEREXObject = Value
        End Set
    End Property
    Public Property UseMaskForDecimals() As Boolean
        Get
            Return l_UseMaskForDecimals
        End Get
        Set(ByVal value As Boolean)
            l_UseMaskForDecimals = value
        End Set
    End Property

    '**************************************************
    'Arguments: Object
    'Returns:
    'Description: Displays the suplied object based on its derived class.
    '**************************************************
    Public Sub DisplayObject(ByRef ObjectToDisplay As Object, ByRef ParentSELLEREXObject As FrameworkObjects.objSELLEREXObjects)
        ' Clearing first matters because LayoutControls walks every child in Me.Controls. Leftover
        ' controls from the previous record would be aligned and counted into LastBottom. The
        ' removed controls are disposed, so their handles do not pile up record after record.
        Dim OldControls() As Control = Me.Controls.Cast(Of Control).ToArray()
        Me.Controls.Clear()
        For Each OldControl As Control In OldControls
            OldControl.Dispose()
        Next
        Me.Refresh()

        calbeVelObjectToDisplay = ObjectToDisplay
        SELLEREXObject = ParentSELLEREXObject

        ' Dispatch compares exact runtime type names, so a subclass of any listed type matches no
        ' case. An unlisted type leaves the panel empty, because the controls were already cleared
        ' above.
        Select Case calbeVelObjectToDisplay.GetType.ToString
            Case GetType(FrameworkObjects.objWarehouse).ToString
                DisplayWarehouse(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objLoadingDock).ToString
                DisplayLoadingDock(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objShipment).ToString
                DisplayShipment(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objOrderHeader).ToString
                DisplayOrderHeader(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objOrderDetail).ToString
                DisplayOrderDetail(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objRecurrence).ToString
                DisplayRecurrence(calbeVelObjectToDisplay)
            Case GetType(FrameworkObjects.objLoadingDockException).ToString
                DisplayLoadingDockException(calbeVelObjectToDisplay)
        End Select


    End Sub

    '**************************************************
    'Arguments: Warehouse object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayWarehouse(ByRef WarehouseToDisplay As FrameworkObjects.objWarehouse)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In WarehouseToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            ' The property the column maps to serves both as the label text and as the property
            ' name looked up by reflection. A column whose mapped name is not a public property of
            ' the object gets no row.
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapWarehouses, curCol.ColumnName)
            ' GetPropertyMap sits outside this Try, so only reflection and control-building failures
            ' are rewrapped with the column name.
            Try
                Dim pinfo As PropertyInfo
                pinfo = WarehouseToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(WarehouseToDisplay, Nothing), dc)
                    ' The row is queued even when CalcControl made no control for an unhandled
                    ' column type. AddControls skips rows whose ControlType is Nothing.
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub
    '**************************************************
    'Arguments: LoadingDock object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayLoadingDock(ByRef LoadingDockToDisplay As FrameworkObjects.objLoadingDock)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In LoadingDockToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapLoadingDocks, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = LoadingDockToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(LoadingDockToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub
    '**************************************************
    'Arguments: LoadingDockException object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayLoadingDockException(ByRef LoadingDockExceptionToDisplay As FrameworkObjects.objLoadingDockException)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In LoadingDockExceptionToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapLoadingDockExceptions, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = LoadingDockExceptionToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(LoadingDockExceptionToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub
    '**************************************************
    'Arguments: Shipment object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayShipment(ByRef ShipmentToDisplay As FrameworkObjects.objShipment)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In ShipmentToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapShipments, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = ShipmentToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(ShipmentToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub
    '**************************************************
    'Arguments: OrderHeader object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayOrderHeader(ByRef OrderHeaderToDisplay As FrameworkObjects.objOrderHeader)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In OrderHeaderToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapOrderHeaders, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = OrderHeaderToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(OrderHeaderToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub
    '**************************************************
    'Arguments: OrderDetail
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayOrderDetail(ByRef OrderDetailToDisplay As FrameworkObjects.objOrderDetail)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In OrderDetailToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapOrderDetails, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = OrderDetailToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(OrderDetailToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        AddControls()
    End Sub

    '**************************************************
    'Arguments: Recurrence object
    'Returns:
    'Description:
    '**************************************************
    Private Sub DisplayRecurrence(ByRef RecurrenceToDisplay As FrameworkObjects.objRecurrence)
        ControlsToAdd.Clear()

        For Each curCol As DataColumn In RecurrenceToDisplay.AttachedDataRow.Table.Columns
            Dim dc As New calbeVel.UserInterface.DisplayControl
            dc.ActualDataColumn = curCol
            dc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetPropertyMap(SELLEREXObject.SELLEREXDatabinding.cmapRecurrences, curCol.ColumnName)
            Try
                Dim pinfo As PropertyInfo
                pinfo = RecurrenceToDisplay.GetType.GetProperty(dc.LabelString)
                If pinfo IsNot Nothing Then
                    CalcControl(curCol, pinfo.GetValue(RecurrenceToDisplay, Nothing), dc)
                    ControlsToAdd.Add(dc)
                End If
            Catch ex As Exception
                Throw New Exception("There was an error mapping the data: " & curCol.ColumnName, ex)
            End Try
        Next
        ' AddControls must run first, because the days-of-week control is placed using the
        ' LastBottom and MaxLabel it computes.
        AddControls()

        'Add a Recurrence Specific control here for days of week
        Dim daysOfWeekControl As RecurrenceDaysOfWeek
        With RecurrenceToDisplay
            daysOfWeekControl = New RecurrenceDaysOfWeek(.DaysOfWeek)
        End With
        ' This control gets no label and is added directly to Me.Controls rather than through
        ' ControlsToAdd. It sits 10 below the last row, at the same left edge as the other inputs.
        daysOfWeekControl.Top = LastBottom + 10
        daysOfWeekControl.Left = 10 + MaxLabel + 10

        Dim curdc As calbeVel.UserInterface.DisplayControl
        curdc = New calbeVel.UserInterface.DisplayControl

        curdc.LabelString = SELLEREXObject.SELLEREXDatabinding.GetColumnMap(SELLEREXObject.SELLEREXDatabinding.cmapRecurrences, "DaysOfWeek")
        curdc.ActualDataColumn = RecurrenceToDisplay.AttachedDataRow.Table.Columns("DaysOfWeek")

        ' This DisplayControl has no ControlValue. It only tells handlers which column the control
        ' stands for.
        daysOfWeekControl.Tag = curdc

        AddHandler daysOfWeekControl.DaysOfWeekValidating, AddressOf l_DaysOfWeekValidating

        Me.Controls.Add(daysOfWeekControl)

        ' LastBottom now marks the bottom of the whole form, including this extra control.
        LastBottom = daysOfWeekControl.Bottom

    End Sub

    '**************************************************
    'Arguments: Data column, its value and the DisplayControl to fill
    'Returns: This is a ByRef pass aka use an instance of UserInterface.DisplayControl
    'Description: Decides which type of control we want to use for the forms screen that gets passed ByRef
    '**************************************************
    Private Sub CalcControl(ByVal curCol As DataColumn, ByVal controlval As Object, ByRef curDisplayCtrl As calbeVel.UserInterface.DisplayControl)
        Dim pinfoEnum As PropertyInfo
        DeNullVal(controlval, curCol)
        ' The control kind follows the column's DataType, not the property's type. Boolean,
        ' Decimal and any other column type fall through and leave ControlType as Nothing, so no
        ' row is shown.
        Select Case curCol.DataType.ToString
            Case GetType(System.Guid).ToString
                NewLabelForGUID(curDisplayCtrl, controlval, curCol.MaxLength)
            Case GetType(String).ToString
                NewTextBox(curDisplayCtrl, controlval, curCol.MaxLength)
            Case GetType(Long).ToString
                ' The property is never Nothing here, because the caller found it under the same
                ' name on the same object before calling.
                pinfoEnum = calbeVelObjectToDisplay.GetType.GetProperty(curDisplayCtrl.LabelString)
                ' A Long or Integer column backed by an enum property gets a combo of the enum's
                ' values instead of a number box.
                If pinfoEnum.PropertyType.IsEnum Then
                    NewComboBox(curDisplayCtrl, controlval, pinfoEnum)
                Else
                    NewNumericUpDown(curDisplayCtrl, controlval)
                End If
            Case GetType(Integer).ToString
                pinfoEnum = calbeVelObjectToDisplay.GetType.GetProperty(curDisplayCtrl.LabelString)
                If pinfoEnum.PropertyType.IsEnum Then
                    NewComboBox(curDisplayCtrl, controlval, pinfoEnum)
                Else
                    NewNumericUpDown(curDisplayCtrl, controlval)
                End If
            Case GetType(DateTime).ToString
                NewDateTime(curDisplayCtrl, controlval)
            Case GetType(Double).ToString
                If UseMaskForDecimals Then
                    ' This call always uses three decimal places and no currency sign.
                    NewMaskFloat(curDisplayCtrl, controlval, False, 3)
                Else
                    NewTextFloat(curDisplayCtrl, controlval)
                End If
        End Select
    End Sub

    '**************************************************
    'Arguments: Variables to be checked and potentially changed
    'Returns:
    'Description:  This should make sure that whatever is presented to the User Interface is NOT NULL
    '**************************************************
    Private Sub DeNullVal(ByRef curVal As Object, ByVal curCol As DataColumn)
        ' Only Nothing is replaced. DBNull.Value passes through unchanged.
        Select Case curCol.DataType.ToString
            Case GetType(System.Guid).ToString
                If curVal Is Nothing Then
                    ' A missing Guid shows a fresh random value, so the displayed id differs on
                    ' every display.
                    curVal = Guid.NewGuid
                End If
            Case GetType(String).ToString
                If curVal Is Nothing Then
                    curVal = ""
                End If
            Case GetType(Long).ToString
                If curVal Is Nothing Then
                    ' The boxed 0 is an Integer rather than a Long; CLng in NewNumericUpDown
                    ' converts it.
                    curVal = 0
                End If
            Case GetType(Integer).ToString
                If curVal Is Nothing Then
                    curVal = 0
                End If
            Case GetType(DateTime).ToString
                If curVal Is Nothing Then
                    curVal = Date.MinValue
                End If
            Case GetType(Double).ToString
                If curVal Is Nothing Then
                    ' The boxed 0 is an Integer rather than a Double.
                    curVal = 0
                End If
        End Select
    End Sub

    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Sets the DisplayControlToUse variable to a combo box
    '           control that is populated with the valid list of values for
    '               the property's enumeration
    '**************************************************
    Private Sub NewComboBox(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object, ByVal curPropInfo As PropertyInfo)
        Dim newcombo As New ComboBox
        'Add some column wise data to the DisplayControl
        DisplayControlToUse.ControlValue = controlValue

        'This assumes we're looking for an enumeration listing. With its own binding context the
        ' combo is filled at once, so the record's value can be selected.
        newcombo.BindingContext = New BindingContext
        newcombo.DataSource = [Enum].GetValues(curPropInfo.PropertyType)
        newcombo.SelectedItem = controlValue

        newcombo.Width = 250
        newcombo.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newcombo

        ' The handler is attached after the selection is set, so filling the combo raises no
        ' ComboBoxChanged.
        AddHandler newcombo.SelectedIndexChanged, AddressOf l_ComboBoxChanged

    End Sub

    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Creates a new text box to be used by this form
    '**************************************************
    Private Sub NewTextBox(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object, ByVal MaxChar As Long)
        Dim newtext As New TextBox
        'Add some column wise data to the DisplayControl
        DisplayControlToUse.ControlValue = controlValue

        newtext.Text = controlValue.ToString
        ' A string column with no length limit reports MaxLength -1, so it stays single-line. Only
        ' limits above 100 get a box three lines tall. TextBox.MaxLength is not set, so typing is
        ' not capped at the column length.
        If MaxChar > 100 Then
            newtext.Multiline = True
            newtext.Height = newtext.PreferredHeight * 3
        Else
            newtext.Multiline = False
        End If
        newtext.Width = 250
        newtext.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newtext

        ' The handler is attached after Text is set, so filling the box raises no TextBoxChanged.
        AddHandler newtext.TextChanged, AddressOf l_TextBoxChanged
    End Sub

    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Creates a new read-only text box to be used by this form
    '**************************************************
    Private Sub NewLabelForGUID(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object, ByVal MaxChar As Long)
        Dim newtext As New TextBox
        'Add some column wise data to the DisplayControl
        DisplayControlToUse.ControlValue = controlValue

        newtext.Text = controlValue.ToString
        ' A Guid column reports MaxLength -1, so this box stays single-line.
        If MaxChar > 100 Then
            newtext.Multiline = True
            newtext.Height = newtext.PreferredHeight * 3
        Else
            newtext.Multiline = False
        End If
        newtext.Width = 250
        newtext.Tag = DisplayControlToUse
        ' The box is read-only and grey, but it still raises TextBoxChanged if its Text is set in
        ' code.
        newtext.ReadOnly = True
        newtext.BackColor = Color.LightGray
        DisplayControlToUse.ControlType = newtext

        AddHandler newtext.TextChanged, AddressOf l_TextBoxChanged
    End Sub

    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Creates a new text box to be used by this form
    '**************************************************
    Private Sub NewTextFloat(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object)
        Dim newtext As New TextBox
        'Add some column wise data to the DisplayControl
        DisplayControlToUse.ControlValue = controlValue.ToString
        newtext.Text = controlValue.ToString

        newtext.Multiline = False
        newtext.Width = 75
        newtext.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newtext

        AddHandler newtext.TextChanged, AddressOf l_TextBoxFloatChanged
    End Sub
    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Sets the DisplayControlToUse variable to a numeric up down
    '           control
    '**************************************************
    Private Sub NewNumericUpDown(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object)
        Dim newnud As New NumericUpDown
        'Add some column wise data to the DisplayControl
        DisplayControlToUse.ControlValue = controlValue

        ' Minimum stays at its default of 0. A value below 0 or above 999999 makes the Value
        ' assignment throw, and the Display routine rewraps that with the column name.
        newnud.Maximum = 999999
        newnud.Value = CLng(controlValue)
        ' Width scales with font size. At 8.25 pt, 6 * 8.25 + 10 = 59.5, which converts to 60
        ' pixels.
        newnud.Width = (6 * newnud.Font.SizeInPoints) + 10
        newnud.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newnud

        ' The handler is attached after Value is set, so the initial value raises no event.
        AddHandler newnud.ValueChanged, AddressOf l_NumericValueChanged
    End Sub
    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Sets the DisplayControlToUse variable to a zalvevikDateTime
    '           control
    '**************************************************
    Private Sub NewDateTime(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object)
        Dim newDatePicker As New zalvevikDateTime(CDate(controlValue))

        DisplayControlToUse.ControlValue = controlValue

        newDatePicker.Width = 300
        newDatePicker.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newDatePicker

        AddHandler newDatePicker.DateValueChanged, AddressOf l_DateTimeChanged
    End Sub

    '**************************************************
    'Arguments: DisplayControlToUse to store the control, ControlValueToBind
    'Returns:
    'Description: Sets the DisplayControlToUse variable to a masked text box
    '           control
    '**************************************************
    Private Sub NewMaskFloat(ByRef DisplayControlToUse As calbeVel.UserInterface.DisplayControl, ByVal controlValue As Object, ByVal UseCurrency As Boolean, ByVal DecimalPlaces As Integer)
        Dim newMaskedText As New MaskedTextBox
        Dim TextMask As String
        Dim DecimalMask As String

        DisplayControlToUse.ControlValue = controlValue

        newMaskedText.Width = 70
        If DecimalPlaces > 0 Then
            ' The leading "." plus one "0" per place gives, for 3 places, ".000". More than 10
            ' places makes Substring throw.
            DecimalMask = ".0000000000".Substring(0, DecimalPlaces + 1)
        Else
            DecimalMask = ""
        End If

        'use currency? this should be configurable
        If UseCurrency Then
            TextMask = "$000000" & DecimalMask
        Else
            ' Each "0" is a required digit in the mask. With 3 places the mask is "000000.000",
            ' which holds six integer digits.
            TextMask = "000000" & DecimalMask
        End If

        newMaskedText.Mask = TextMask
        ' Format pads to the same pattern, so 12.5 shows as 000012.500.
        newMaskedText.Text = Format(controlValue, TextMask)

        newMaskedText.Tag = DisplayControlToUse
        DisplayControlToUse.ControlType = newMaskedText
        ' The handler is attached after Text is set, so the initial value raises no
        ' MaskFloatChanged.
        AddHandler newMaskedText.TextChanged, AddressOf l_MaskFloatChange
    End Sub

    '**************************************************
    'Arguments:
    'Returns:
    'Description:
    '**************************************************
    Private Sub AddControls()


        Dim curCtrl As calbeVel.UserInterface.DisplayControl
        Dim NextTop As Long = 0
        Dim CurrentLabelWidth As Long = 0
        MaxLabel = 0

        For Each curCtrl In ControlsToAdd
            If curCtrl.ControlType IsNot Nothing Then
                Dim curlabel As New Label
                curlabel.Text = curCtrl.LabelString
                ' NextTop holds the running Top of the next row: each row moves down by its
                ' control's height plus 5. A 20-pixel box puts the next row at 25.
                curlabel.Top = NextTop
                curlabel.Left = 10
                curlabel.AutoSize = True
                ' The label is not yet on a form, so its width comes from PreferredWidth rather
                ' than Width.
                CurrentLabelWidth = curlabel.PreferredWidth
                NextTop = NextTop + curCtrl.ControlType.Height + 5
                If MaxLabel < curlabel.PreferredWidth Then
                    MaxLabel = curlabel.PreferredWidth
                End If
                Me.Controls.Add(curlabel)

                With curCtrl.ControlType
                    .Top = curlabel.Top
                    'left pushed over for start left of the control
                    .Left = CurrentLabelWidth + 25
                End With
                Me.Controls.Add(curCtrl.ControlType)

            End If
        Next
        ' Layout needs the final MaxLabel, so it can only run after every label has been measured.
        LayoutControls()
    End Sub
    '**************************************************
    'Arguments:
    'Returns:
    'Description: this is called to right justify labels and align the right side of controls
    '**************************************************
    Private Sub LayoutControls()
        LastBottom = 0
        ' This walks all children in the order they were added, so LastBottom ends as the bottom
        ' of the last child. With no children, it stays 0.
        For Each curControl As Control In Me.Controls
            ' The test compares exact type names, so a Label subclass is positioned as an input.
            If curControl.GetType.ToString = GetType(Label).ToString Then
                Dim curlabel As Label = CType(curControl, Label)
                ' This right-aligns each label to x = 10 + MaxLabel. With MaxLabel 120, an 80-wide
                ' label moves from 10 to 50, ending at 130.
                curlabel.Left = curlabel.Left + (MaxLabel - curlabel.PreferredWidth)
            Else
                ' Inputs start 10 pixels right of the widest label's right edge. With MaxLabel 120
                ' that is x = 140.
                curControl.Left = 10 + MaxLabel + 10
            End If
            LastBottom = curControl.Bottom
        Next
    End Sub

    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_TextBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent TextBoxChanged(sender, e)
    End Sub

    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_TextBoxFloatChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent TextBoxFloatChanged(sender, e)
    End Sub
    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_NumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent NumericValueChanged(sender, e)
    End Sub

    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_DateTimeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent DateTimeChanged(sender, e)
    End Sub
    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_MaskFloatChange(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent MaskFloatChanged(sender, e)
    End Sub
    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_ComboBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ComboBoxChanged(sender, e)
    End Sub
    '**************************************************
    'Arguments: same as event
    'Returns: same as event
    'Description: Raises alert
    '**************************************************
    Sub l_DaysOfWeekValidating(sender As Object, e As System.ComponentModel.CancelEventArgs, DaysOfWeek() As Byte)
        ' The byte array comes from the RecurrenceDaysOfWeek control and is passed on as received,
        ' so the host can cancel through e.
        RaiseEvent DaysOfWeekValidating(sender, e, DaysOfWeek)
    End Sub
End Class
End Namespace
