' Main window that passes close requests to its view model and manages two grids of paired
' expanders. GridConditions pairs two columns and GridSimulation pairs two rows. Collapsing one
' side remembers its size, shrinks it to a fixed strip and forces the partner open, so both sides
' are never collapsed at once. Expanding a side restores its remembered size.
Imports System.ComponentModel
Imports System.Windows.Threading
Imports AquivalWin.ViewModels

Namespace Views
Public Class MainWindow

    Public Sub New()

        InitializeComponent()

        DataContext = New MainWindowViewModel()

    End Sub

    Private Sub MainWindow_OnClosing(sender As Object, e As CancelEventArgs)
        Dim context As MainWindowViewModel

        context = DataContext

        If context IsNot Nothing Then

            ' A False result from CloseWindow cancels the close and leaves the window open.
            If Not context.CloseWindow() Then e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' Size in pixels of a collapsed column or row, shared by both grids despite the name.
    ''' </summary>
    Private _minimizedWidth As Integer = 30
    ''' <summary>
    ''' The remembered sizes start as equal star shares, so expanding before any collapse gives a
    ''' 1:1 split.
    ''' </summary>
    Private _leftColumnWidth As GridLength = New GridLength(1, GridUnitType.Star)
    Private _rightColumnWidth As GridLength = New GridLength(1, GridUnitType.Star)
    Private _upRowHeight As GridLength = New GridLength(1, GridUnitType.Star)
    Private _downRowHeight As GridLength = New GridLength(1, GridUnitType.Star)

    Private Sub LeftExpander_Collapsed(sender As Object, e As RoutedEventArgs) Handles LeftExpander.Collapsed

        ' The partner is opened first, and its Expanded handler then restores its own remembered
        ' width.
        If Not RightExpander.IsExpanded Then RightExpander.IsExpanded = True

        ' The width is saved before shrinking so Expanded can put back the user's size; for
        ' example, a 2* column returns to 2*.
        _leftColumnWidth = GridConditions.ColumnDefinitions(0).Width

        GridConditions.ColumnDefinitions(0).Width = New GridLength(_minimizedWidth)

    End Sub

    Private Sub LeftExpander_Expanded(sender As Object, e As RoutedEventArgs) Handles LeftExpander.Expanded

        GridConditions.ColumnDefinitions(0).Width = _leftColumnWidth

    End Sub

    Private Sub RightExpander_Collapsed(sender As Object, e As RoutedEventArgs) Handles RightExpander.Collapsed

        If Not LeftExpander.IsExpanded Then LeftExpander.IsExpanded = True

        _rightColumnWidth = GridConditions.ColumnDefinitions(1).Width

        GridConditions.ColumnDefinitions(1).Width = New GridLength(_minimizedWidth)

    End Sub

    Private Sub RightExpander_Expanded(sender As Object, e As RoutedEventArgs) Handles RightExpander.Expanded

        GridConditions.ColumnDefinitions(1).Width = _rightColumnWidth

    End Sub

    Private Sub UpExpander_Collapsed(sender As Object, e As RoutedEventArgs) Handles UpExpander.Collapsed

        If Not DownExpander.IsExpanded Then DownExpander.IsExpanded = True

        _upRowHeight = GridSimulation.RowDefinitions(0).Height

        GridSimulation.RowDefinitions(0).Height = New GridLength(_minimizedWidth)

    End Sub

    Private Sub UpExpander_Expanded(sender As Object, e As RoutedEventArgs) Handles UpExpander.Expanded

        GridSimulation.RowDefinitions(0).Height = _upRowHeight

    End Sub

    Private Sub DownExpander_Collapsed(sender As Object, e As RoutedEventArgs) Handles DownExpander.Collapsed

        If Not UpExpander.IsExpanded Then UpExpander.IsExpanded = True

        _downRowHeight = GridSimulation.RowDefinitions(1).Height

        GridSimulation.RowDefinitions(1).Height = New GridLength(_minimizedWidth)

    End Sub

    Private Sub DownExpander_Expanded(sender As Object, e As RoutedEventArgs) Handles DownExpander.Expanded

        GridSimulation.RowDefinitions(1).Height = _downRowHeight

    End Sub

End Class
End Namespace
