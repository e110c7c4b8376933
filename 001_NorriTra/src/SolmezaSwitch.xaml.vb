' A two-state toggle control: clicking the visible button switches state, hides that button and
' shows the other, swaps the on/off labels, and paints the background green for on or red for off.
' SetOn and SetOff alone write m_IsChecked, which keeps the field and the visuals in step. Only
' the button handlers raise events.
Imports System.Windows
Public Class SolmezaSwitch

    Public Delegate Sub CheckedEventHandler(Sender As Object)
    Public Event Checked As CheckedEventHandler

    Public Delegate Sub UncheckedEventHandler(Sender As Object)
    Public Event Unchecked As UncheckedEventHandler

    Public Delegate Sub ClickEventHandler(Sender As Object)
    Public Event Click As ClickEventHandler

    Private m_IsChecked As Boolean
    Property IsChecked() As Boolean
        Set
            ' Assigning IsChecked updates the visuals but raises no Click, Checked or Unchecked
            ' event.
            If Value = True Then
                SetOn()
            Else
                SetOff()
            End If
        End Set
        Get
            Return m_IsChecked
        End Get
    End Property

    Private m_Header As String
    Property Header As String
        Set(value As String)
            m_Header = value
            ' The value is stored and also copied to the on-screen header text.
            txtHeader.Text = value
        End Set
        Get
            Return m_Header
        End Get
    End Property

    Private Sub btnOn_Click(sender As Object, e As RoutedEventArgs) Handles btnOn.Click
        SetOn()
        ' Click is raised before Checked, after SetOn has run, so Click handlers already read
        ' IsChecked as True.
        RaiseEvent Click(Me)
        RaiseEvent Checked(Me)
    End Sub


    Private Sub btnOff_Click(sender As Object, e As RoutedEventArgs) Handles btnOff.Click
        SetOff()
        RaiseEvent Click(Me)
        RaiseEvent Unchecked(Me)
    End Sub

    Private Sub SetOn()
        ' After switching on, only btnOff is visible, so the next click must switch off.
        btnOn.Visibility = Visibility.Hidden
        btnOff.Visibility = Visibility.Visible
        txtOn.Visibility = Visibility.Visible
        txtOff.Visibility = Visibility.Hidden
        Me.dock.Background = Media.Brushes.Green
        Me.m_IsChecked = True

    End Sub

    Private Sub SetOff()
        btnOn.Visibility = Visibility.Visible
        btnOff.Visibility = Visibility.Hidden
        txtOn.Visibility = Visibility.Hidden
        txtOff.Visibility = Visibility.Visible
        Me.dock.Background = Media.Brushes.Red
        Me.m_IsChecked = False
    End Sub

End Class
