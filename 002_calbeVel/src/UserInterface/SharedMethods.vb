' Copies the values shown in a form's controls back onto the matching properties of a business
' object. For each direct child control whose Tag is a String, the tag is turned into a property
' name through the parent object's column mapping for the target's type (chosen by GetCMAP).
' GetValue then reads the control and converts its value to that property's type, and the result
' is set by reflection. Controls whose tag maps to no property, and control kinds GetValue does
' not list, leave the object unchanged.
Imports calbeVel.FrameworkObjects

Namespace UserInterface

    Public Class SharedMethods

        Public Shared Sub UpdateControlsToSELLEREXObject(ByRef ContainerObj As Object, _
                                                    ByRef SELLEREXObjectToUpdate As Object, _
                                                    ByRef ParentSELLEREXObject As objSELLEREXObjects)

            ' An exception from any control ends the whole pass and is passed on to the caller, so
            ' controls after it keep the record's previous values.
            Try
                ' Only the container's direct children are visited, so controls inside a nested
                ' panel are reached only if that panel is passed as the container; ContainerObj is
                ' late bound and must expose a Controls collection.
                If ContainerObj.Controls.Count > 0 Then
                    For Each ctrl As System.Windows.Forms.Control In ContainerObj.Controls
                        ' The Tag must be exactly a String; a tag of any other type skips the
                        ' control.
                        If Not ctrl.Tag Is Nothing AndAlso ctrl.Tag.GetType Is GetType(String) Then
                            Try
                                ' The tag is the lookup key, and GetColumnMap resolves it under
                                ' the mapping for the target's type to the property name used
                                ' below.
                                Dim ColumnMapName As String = ParentSELLEREXObject.SELLEREXDatabinding.GetColumnMap(GetCMAP(SELLEREXObjectToUpdate, ParentSELLEREXObject), ctrl.Tag)
                                'set row column value
                                Try
                                    Dim prop As System.Reflection.PropertyInfo = SELLEREXObjectToUpdate.GetType().GetProperty(ColumnMapName)
                                    ' A mapped name that matches no public property on the object
                                    ' skips the control without an error.
                                    If Not prop Is Nothing Then
                                        ' An unlisted kind of control gives Nothing and leaves the
                                        ' property as it was.
                                        Dim value As Object = GetValue(ctrl, prop)
                                        If value IsNot Nothing Then prop.SetValue(SELLEREXObjectToUpdate, value, Nothing)
                                    End If
                                Catch ex As Exception
                                    ' Conversion failures from GetValue surface here with the tag
                                    ' in the message, for example empty text sent to a Guid or
                                    ' Integer property.
                                    Throw New Exception("There was an error mapping the data: " + ctrl.Tag, ex)
                                End Try
                            Catch ex As Exception
                                Throw New Exception("There was an error mapping the data: " + ctrl.Tag, ex)
                            End Try
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Private Shared Function GetCMAP(ByVal calbeVelObject As Object, _
                                        ByVal ParentSELLEREXObject As objSELLEREXObjects) As Databinding.ColumnMapping
            ' Matching is on the exact runtime type name, so a subclass of one of these types gets
            ' Nothing, and that Nothing is then passed to GetColumnMap.
            Select Case calbeVelObject.GetType.ToString
                Case GetType(objWarehouse).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapWarehouses
                Case GetType(objLoadingDock).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapLoadingDocks
                Case GetType(objShipment).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapShipments
                Case GetType(objOrderHeader).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapOrderHeaders
                Case GetType(objOrderDetail).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapOrderDetails
                Case GetType(objCargoType).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapCargoTypes
                Case GetType(objLoadingDockException).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapLoadingDockExceptions
                Case GetType(objRecurrence).ToString
                    Return ParentSELLEREXObject.SELLEREXDatabinding.cmapRecurrences
                Case Else
                    Return Nothing
            End Select
        End Function

        Private Shared Function GetValue(ByRef CtrlToEvaluate As Object, ByVal PropToEval As Reflection.PropertyInfo) As Object
            Dim controlValue As Object
            ' Exact type match as well; any other control, including one derived from TextBox,
            ' gives Nothing before any conversion.
            Select Case CtrlToEvaluate.GetType.ToString
                ' Each branch reads the value late bound through Object, so only the exact control
                ' type name decides which member is read.
                Case GetType(TextBox).ToString
                    controlValue = CtrlToEvaluate.Text
                Case GetType(NumericUpDown).ToString
                    controlValue = CtrlToEvaluate.Value
                Case GetType(MaskedTextBox).ToString
                    controlValue = CtrlToEvaluate.Text
                Case GetType(calbeVel.ControlLibrary.zalvevikDateTime).ToString
                    controlValue = CtrlToEvaluate.DateTimeValue
                Case Else
                    Return Nothing
            End Select

            '----format to right type

            Select Case PropToEval.PropertyType.FullName
                ' FullName and Type.ToString both give names such as "System.Int32", so these
                ' cases compare equal. CLng and CInt round halves to even: text "2.5" gives 2 and
                ' "3.5" gives 4. CDate parses text by the current culture.
                Case GetType(System.Guid).ToString
                    Return New Guid(controlValue.ToString)
                Case GetType(Long).ToString
                    Return CLng(controlValue)
                Case GetType(Integer).ToString
                    Return CInt(controlValue)
                Case GetType(Double).ToString
                    Return CDbl(controlValue)
                Case GetType(System.DateTime).ToString
                    Return CDate(controlValue)
                Case Else
                    ' Any other property type, String included, receives the control value's text;
                    ' for example, a NumericUpDown value of 5 gives "5".
                    Return controlValue.ToString
            End Select
        End Function

    End Class

End Namespace
