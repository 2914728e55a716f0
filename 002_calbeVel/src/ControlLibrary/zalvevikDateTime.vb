Namespace ControlLibrary
    ''' <summary>
    ''' Edits a date with its time of day. DateTimeValue holds the value, and DateValueChanged is
    ''' raised whenever it changes. Dates before the picker's range show as its first date.
    ''' </summary>
    Public Class zalvevikDateTime
        Inherits DateTimePicker

        Public Event DateValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New(ByVal initialValue As Date)
            Format = DateTimePickerFormat.Custom
            CustomFormat = "yyyy-MM-dd HH:mm"
            DateTimeValue = initialValue
        End Sub

        Public Property DateTimeValue() As Date
            Get
                Return Value
            End Get
            Set(ByVal newValue As Date)
                Value = If(newValue < MinimumDateTime, MinimumDateTime, newValue)
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            MyBase.OnValueChanged(e)
            RaiseEvent DateValueChanged(Me, e)
        End Sub
    End Class
End Namespace
