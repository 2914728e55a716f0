Imports System.ComponentModel

Namespace ControlLibrary
Public Class RecurrenceDaysOfWeek

#Region "Class Level Variables"

    ''' <summary>
    ''' Day codes run from 1 for Monday to 7 for Sunday.
    ''' </summary>
    Dim l_DaysOfWeek As Byte()
#End Region

#Region "Events"

    Public Event DaysOfWeekValidating(ByVal sender As Object, ByVal e As CancelEventArgs, DaysOfWeek As Byte())

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Nothing clears every box. Any other array, even an empty one, is applied through
    ''' ApplyChecks.
    ''' </summary>
    Public Property DaysOfWeek() As Byte()
        Get
            Return l_DaysOfWeek
        End Get

        Set(ByVal value As Byte())
            l_DaysOfWeek = value

            If Not value Is Nothing Then
                ApplyChecks()
            Else
                ClearChecks()
            End If

        End Set
    End Property

#End Region

#Region "Public Methods"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Public Sub New(ByRef DaysOfWeek() As Byte)

        ' This must run before the setter so the checkboxes exist when they are checked.
        Me.New()
        Me.DaysOfWeek = DaysOfWeek

    End Sub

    ''' <summary>
    ''' Applies checks to days of the week control
    ''' </summary>
    Public Sub ApplyChecks()

        Dim dayOfWeek As Byte

        ' Clearing first leaves days that are missing from the array unchecked.
        ClearChecks()

        If Not Me.DaysOfWeek Is Nothing Then
            For Each dayOfWeek In Me.DaysOfWeek
                ' Codes outside 1 to 7 are skipped, and a repeated code checks the same box again.
                Select Case dayOfWeek
                    Case 1
                        ckbMonday.Checked = True
                    Case 2
                        ckbTuesday.Checked = True
                    Case 3
                        ckbWednesday.Checked = True
                    Case 4
                        ckbThursday.Checked = True
                    Case 5
                        ckbFriday.Checked = True
                    Case 6
                        ckbSaturday.Checked = True
                    Case 7
                        ckbSunday.Checked = True
                End Select
            Next

        End If
    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Clear the day checkboxes
    ''' </summary>
    Private Sub ClearChecks()

        ckbMonday.Checked = False
        ckbTuesday.Checked = False
        ckbWednesday.Checked = False
        ckbThursday.Checked = False
        ckbFriday.Checked = False
        ckbSaturday.Checked = False
        ckbSunday.Checked = False

    End Sub

    ''' <summary>
    ''' Handles the validating event and reports back the passed DaysOfWeek
    ''' to the parent control for record processing and calculations.
    ''' </summary>
    Private Sub RecurrenceDaysOfWeek_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

        ' The list is rebuilt first so the event carries the current boxes. A handler can set
        ' e.Cancel to keep focus.
        CalcDaysOfWeek()

        RaiseEvent DaysOfWeekValidating(sender, e, DaysOfWeek)

    End Sub

    ''' <summary>
    ''' Calculates days of the week and makes them available for Recurrence primary
    ''' class for saving.
    ''' </summary>
    Private Sub CalcDaysOfWeek()

        ' The list fills Monday to Sunday, so the result is ascending: Tuesday and Sunday give {2,
        ' 7}. No boxes gives an empty array, not Nothing.
        Dim lstDaysOfWeek As New List(Of Byte)

        If ckbMonday.Checked = True Then
            lstDaysOfWeek.Add(1)
        End If

        If ckbTuesday.Checked = True Then
            lstDaysOfWeek.Add(2)
        End If

        If ckbWednesday.Checked = True Then
            lstDaysOfWeek.Add(3)
        End If

        If ckbThursday.Checked = True Then
            lstDaysOfWeek.Add(4)
        End If

        If ckbFriday.Checked = True Then
            lstDaysOfWeek.Add(5)
        End If

        If ckbSaturday.Checked = True Then
            lstDaysOfWeek.Add(6)
        End If

        If ckbSunday.Checked = True Then
            lstDaysOfWeek.Add(7)
        End If

        DaysOfWeek = Nothing
        ' The setter reapplies the same days to the boxes.
        DaysOfWeek = lstDaysOfWeek.ToArray

    End Sub

#End Region


End Class
End Namespace
