''' <summary>
''' Presents a set of colour swatch labels as a modal picker and records the chosen swatch both as a
''' colour and as a number. Each swatch holds its colour in BackColor and its number in Tag. A click
''' copies both into the private fields and closes the form. Setting ColorIndex from outside finds
''' the colour again by scanning the swatches' tags. Hover handlers switch a swatch's border between
''' flat and 3D to highlight it, and after the form closes the choice can be read from SelectedColor
''' and ColorIndex.
''' </summary>
Public Class frmColors

#Region "Private Variables"
    ''' <summary>
    ''' Holds the default Color value until a swatch is clicked or ColorIndex is assigned.
    ''' </summary>
    Private _SelectedColor As Color
    ''' <summary>
    ''' -1 means no swatch has been chosen yet, and looking it up with GetColorFromIndex falls back
    ''' to gray unless some swatch is tagged -1.
    ''' </summary>
    Private _ColorIndex As Integer = -1

#End Region 'Private Variables

#Region "Public Properties"

    ''' <summary>
    ''' Read-only, so the colour changes only through a click or the ColorIndex setter, which keeps
    ''' it in step with the index.
    ''' </summary>
    Public ReadOnly Property SelectedColor() As Color
        Get
            Return _SelectedColor
        End Get
    End Property

    Public Property ColorIndex() As Integer
        Get
            Return _ColorIndex
        End Get
        Set(ByVal value As Integer)
            _ColorIndex = value
            ' Looks the colour up from the swatch tags so the two fields agree; an index that no
            ' swatch is tagged with yields gray.
            _SelectedColor = GetColorFromIndex(_ColorIndex)
        End Set
    End Property

#End Region 'Public Properties

#Region "Construction / Destruction"

    ''' <summary>
    ''' The title is set after InitializeComponent so it replaces whatever text the designer
    ''' assigned.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetFormText()

    End Sub

#End Region 'Construction / Destruction

#Region "Public Methods"

    Public Function ShowColorDialog() As Color

        ' Blocks until a swatch click closes the form or the user dismisses it; if dismissed, the
        ' fields keep their earlier values.
        ShowDialog()
        Return Nothing

    End Function

#End Region 'Public Methods

#Region "Private Methods"

    ''' <summary>
    ''' sender is late-bound, so every label wired to this handler must carry its colour in
    ''' BackColor and a numeric Tag.
    ''' </summary>
    Private Sub lblPalette1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblPalette9.Click, lblPalette8.Click, lblPalette7.Click, lblPalette6.Click, lblPalette5.Click, lblPalette4.Click, lblPalette48.Click, lblPalette47.Click, lblPalette46.Click, lblPalette45.Click, lblPalette44.Click, lblPalette43.Click, lblPalette42.Click, lblPalette41.Click, lblPalette40.Click, lblPalette39.Click, lblPalette38.Click, lblPalette37.Click, lblPalette36.Click, lblPalette35.Click, lblPalette34.Click, lblPalette33.Click, lblPalette32.Click, lblPalette31.Click, lblPalette30.Click, lblPalette3.Click, lblPalette29.Click, lblPalette28.Click, lblPalette27.Click, lblPalette26.Click, lblPalette25.Click, lblPalette24.Click, lblPalette23.Click, lblPalette22.Click, lblPalette21.Click, lblPalette20.Click, lblPalette19.Click, lblPalette18.Click, lblPalette17.Click, lblPalette16.Click, lblPalette15.Click, lblPalette14.Click, lblPalette13.Click, lblPalette12.Click, lblPalette11.Click, lblPalette10.Click, lblPalette2.Click, lblPalette1.Click
        _SelectedColor = sender.backcolor
        ' Val reads the leading number of the tag text, so "12" gives 12 and a blank or
        ' non-numeric tag gives 0.
        _ColorIndex = Val(sender.tag)
        ' Closing here ends the modal ShowDialog call with the choice already stored.
        Me.Close()
    End Sub

    Private Sub color_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblPalette24.MouseEnter, lblPalette23.MouseEnter, lblPalette22.MouseEnter, lblPalette21.MouseEnter, lblPalette20.MouseEnter, lblPalette19.MouseEnter, lblPalette18.MouseEnter, lblPalette17.MouseEnter, lblPalette16.MouseEnter, lblPalette15.MouseEnter, lblPalette14.MouseEnter, lblPalette13.MouseEnter, lblPalette12.MouseEnter, lblPalette11.MouseEnter, lblPalette10.MouseEnter, lblPalette9.MouseEnter, lblPalette8.MouseEnter, lblPalette7.MouseEnter, lblPalette6.MouseEnter, lblPalette5.MouseEnter, lblPalette41.MouseEnter, lblPalette40.MouseEnter, lblPalette4.MouseEnter, lblPalette39.MouseEnter, lblPalette38.MouseEnter, lblPalette37.MouseEnter, lblPalette36.MouseEnter, lblPalette35.MouseEnter, lblPalette34.MouseEnter, lblPalette33.MouseEnter, lblPalette32.MouseEnter, lblPalette31.MouseEnter, lblPalette30.MouseEnter, lblPalette3.MouseEnter, lblPalette29.MouseEnter, lblPalette28.MouseEnter, lblPalette27.MouseEnter, lblPalette26.MouseEnter, lblPalette25.MouseEnter, lblPalette48.MouseEnter, lblPalette47.MouseEnter, lblPalette46.MouseEnter, lblPalette45.MouseEnter, lblPalette44.MouseEnter, lblPalette43.MouseEnter, lblPalette42.MouseEnter, lblPalette2.MouseEnter, lblPalette1.MouseEnter
        ' A flat single border marks the swatch under the pointer, and MouseLeave puts the 3D
        ' border back.
        sender.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub color_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblPalette9.MouseLeave, lblPalette8.MouseLeave, lblPalette7.MouseLeave, lblPalette6.MouseLeave, lblPalette5.MouseLeave, lblPalette48.MouseLeave, lblPalette47.MouseLeave, lblPalette46.MouseLeave, lblPalette45.MouseLeave, lblPalette44.MouseLeave, lblPalette43.MouseLeave, lblPalette42.MouseLeave, lblPalette41.MouseLeave, lblPalette40.MouseLeave, lblPalette4.MouseLeave, lblPalette39.MouseLeave, lblPalette38.MouseLeave, lblPalette37.MouseLeave, lblPalette36.MouseLeave, lblPalette35.MouseLeave, lblPalette34.MouseLeave, lblPalette33.MouseLeave, lblPalette32.MouseLeave, lblPalette31.MouseLeave, lblPalette30.MouseLeave, lblPalette3.MouseLeave, lblPalette29.MouseLeave, lblPalette28.MouseLeave, lblPalette27.MouseLeave, lblPalette26.MouseLeave, lblPalette25.MouseLeave, lblPalette24.MouseLeave, lblPalette23.MouseLeave, lblPalette22.MouseLeave, lblPalette21.MouseLeave, lblPalette20.MouseLeave, lblPalette19.MouseLeave, lblPalette18.MouseLeave, lblPalette17.MouseLeave, lblPalette16.MouseLeave, lblPalette15.MouseLeave, lblPalette14.MouseLeave, lblPalette13.MouseLeave, lblPalette12.MouseLeave, lblPalette11.MouseLeave, lblPalette10.MouseLeave, lblPalette2.MouseLeave, lblPalette1.MouseLeave
        sender.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub SetFormText()

        Me.Text = "Select Color"

    End Sub

    ''' <summary>
    ''' Scans the form's controls in order and returns the BackColor of the first one whose Tag
    ''' equals index, so if two swatches share a tag the earlier control wins.
    ''' </summary>
    Public Function GetColorFromIndex(ByVal index As Integer) As Color
        Dim lbl As Label
        For Each lbl In Me.Controls
            ' Tag holds a string and index is an Integer, so this late-bound compare converts
            ' numerically: tag "36" matches 36. Hidden swatches stay in Controls and still match.
            If lbl.Tag = index Then
                Return lbl.BackColor
            End If
        Next
        ' Returned when no tag matches, including the unset index -1.
        Return Drawing.Color.Gray
    End Function

#End Region 'Private Methods

End Class
