' A WPF window plays a queue of movies one after another through a MediaElement, driven by a combo
' box listing their descriptions. The constructor stores the PlayList. Loaded fills the combo box
' and selects the first entry, which raises SelectionChanged and so calls playMovie. Each
' MediaEnded selects the first movie not yet marked played, so playback chains down the list until
' none remain and the controls return to idle. Failures are sent through the same MediaEnded path.
' The button captions "Stop"/"Start" and "Pause"/"Play" double as the state flags the click
' handlers branch on.
Option Explicit On
Imports System.Windows

Class MelteDor
    Public theMovies As PlayList

    Sub New( _
            ByVal Movies As PlayList _
            )

        InitializeComponent()
        ' The Loaded, ended and selection handlers all read this list, so it must be set before
        ' the window loads.
        theMovies = Movies
        ' Insert code required on object creation below this point.
    End Sub

    Private Sub MelteDor_Loaded(ByVal sender As Object, _
           ByVal e As System.Windows.RoutedEventArgs) Handles _
           Me.Loaded

        ' With an empty list nothing is selected, so nothing plays and only the message appears.
        If (theMovies.movies2Play.Count > 0) Then
            For Each movie In theMovies.movies2Play
                ComboBoxPlayList.Items.Add(movie.movieDescription)
            Next
            ' Going from no selection to index 0 raises SelectionChanged, which starts the first
            ' movie.
            ComboBoxPlayList.SelectedIndex = 0
        Else
            MessageBox.Show("The Movies collection is empty!", _
                            "ZALVEVIK Media Player", _
                            MessageBoxButton.OK)
        End If

    End Sub

    Private Sub MediaElementContent_MediaEnded(ByVal sender As Object, _
            ByVal e As System.Windows.RoutedEventArgs) Handles _
            MediaElementContent.MediaEnded
        Dim moviesNotPlayed As IEnumerable(Of Movie2Play)
        ' The query is lazy and is run again by both Count and the (0) lookup, each time in list
        ' order.
        moviesNotPlayed = _
            From movie As Movie2Play In theMovies.movies2Play _
            Where movie.moviePlayed = False _
            Select movie
        If (moviesNotPlayed.Count > 0) Then
            ' For example, with three movies of which the first two are played, the query yields
            ' the third, IndexOf gives 2, and selecting it calls playMovie on it.
            ComboBoxPlayList.SelectedIndex = _
              (theMovies.movies2Play.IndexOf(moviesNotPlayed(0)))
        Else
            ComboBoxPlayList.IsEnabled = True
            ButtonPause.IsEnabled = False
            ButtonStop.Content = "Start"
            ButtonStop.IsEnabled = True
            MediaElementContent.Stop()
            MessageBox.Show("Media Complete ... ", _
                            "ZALVEVIK Media Player", _
                            MessageBoxButton.OK)
        End If
    End Sub

    Private Sub MediaElementContent_MediaFailed(ByVal sender As Object, _
            ByVal e As System.Windows.ExceptionRoutedEventArgs) Handles _
            MediaElementContent.MediaFailed
        MessageBox.Show("Error playing " + MediaElementContent.Source.OriginalString _
                    + ": " _
                    & vbCr + vbLf + vbCr + vbLf _
                    & e.ErrorException.Message, _
                    "ZALVEVIK Media Player Error", _
                    MessageBoxButton.OK)
        ' The failed movie was already marked played by playMovie, so treating the failure as an
        ' end skips it and moves on to the next unplayed one.
        MediaElementContent_MediaEnded("Media Error", _
                    New Windows.RoutedEventArgs)
    End Sub

    Private Sub ComboBoxPlayList_SelectionChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles _
                ComboBoxPlayList.SelectionChanged
        ' The combo box items were added in the same order as movies2Play, so the selected index
        ' addresses the matching movie.
        playMovie( _
            theMovies.movies2Play.Item(ComboBoxPlayList.SelectedIndex))
    End Sub

    Private Sub ButtonStop_Click(ByVal sender As Object, _
            ByVal e As Windows.RoutedEventArgs) Handles _
            ButtonStop.Click
        ' The caption is the only record of whether playback is running; Stop rewinds the
        ' MediaElement, so the Start branch replays the current source from its beginning.
        If ButtonStop.Content = "Stop" Then
            MediaElementContent.Stop()
            ButtonStop.Content = "Start"
            ButtonStop.IsEnabled = True
            ButtonPause.IsEnabled = False
            ComboBoxPlayList.IsEnabled = True
        Else
            ButtonStop.Content = "Stop"
            ButtonStop.IsEnabled = True
            ButtonPause.IsEnabled = True
            ComboBoxPlayList.IsEnabled = False
            MediaElementContent.Play()
        End If
    End Sub

    Private Sub ButtonPause_Click(ByVal sender As Object, _
            ByVal e As Windows.RoutedEventArgs) _
            Handles ButtonPause.Click
        ' While paused, Stop is disabled, leaving resume as the only action until Play is pressed.
        If ButtonPause.Content = "Pause" Then
            MediaElementContent.Pause()
            ButtonPause.Content = "Play"
            ButtonStop.IsEnabled = False
        Else
            MediaElementContent.Play()
            ButtonPause.Content = "Pause"
            ButtonStop.IsEnabled = True
        End If
    End Sub

    Public Sub playMovie(ByVal currentMovie As Movie2Play)
        ' Marking before playback means a movie that fails is still counted as played and is not
        ' picked again by MediaEnded.
        currentMovie.moviePlayed = True
        Try
            ComboBoxPlayList.IsEnabled = False
            ButtonPause.IsEnabled = True
            ButtonStop.Content = "Stop"
            ButtonStop.IsEnabled = True
            MediaElementContent.Source = currentMovie.movieURI
            MediaElementContent.Play()
        Catch ex As Exception
            MessageBox.Show( _
            "Error playing " + currentMovie.movieURI.OriginalString _
            + ": " _
            & vbCr + vbLf + vbCr + vbLf _
            & ex.Message, _
            "ZALVEVIK Media Player Error", _
            MessageBoxButton.OK)
            ComboBoxPlayList.IsEnabled = True
            ButtonPause.IsEnabled = False
            ButtonStop.Content = "Start"
            ButtonStop.IsEnabled = False
            ' Moves on after the reset, so a next item that starts keeps its own Stop button.
            MediaElementContent_MediaEnded("Media Error", _
                        New Windows.RoutedEventArgs)
        End Try
    End Sub

    ''' <summary>
    ''' One queue entry: its source, its description (shown in the combo box, "No Description" if
    ''' never set) and whether it has been started.
    ''' </summary>
    Public Class Movie2Play

        Private _movieURI As Uri
        Private _moviePlayed As Boolean
        Private _movieDescription As String = "No Description"

        Property movieURI() As Uri
            Get
                Return _movieURI
            End Get
            Set(ByVal value As Uri)
                _movieURI = value
            End Set
        End Property

        Property moviePlayed() As Boolean
            Get
                Return _moviePlayed
            End Get
            Set(ByVal value As Boolean)
                _moviePlayed = value
            End Set
        End Property

        Property movieDescription() As String
            Get
                Return _movieDescription
            End Get
            Set(ByVal value As String)
                _movieDescription = value
            End Set
        End Property

    End Class


    Public Class PlayList

        ''' <summary>
        ''' Replacing the list through the movies2Play setter bypasses AddMovie, so those items keep
        ''' whatever moviePlayed value they already had.
        ''' </summary>
        Private _movies2Play As New List(Of Movie2Play)

        Property movies2Play() As List(Of Movie2Play)
            Get
                Return _movies2Play
            End Get
            Set(ByVal value As List(Of Movie2Play))
                _movies2Play = value
            End Set
        End Property

        Public Sub AddMovie(ByVal movie2Add As Movie2Play)
            ' Clearing the flag makes every added movie eligible for the MediaEnded search, even
            ' one that was played before.
            movie2Add.moviePlayed = False
            _movies2Play.Add(movie2Add)
        End Sub
    End Class
End Class
