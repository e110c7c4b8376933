' Wraps the pBar progress bar with the txtProc text overlay and keeps its own copy of Maximum and
' Value. Setting Value moves the bar and redraws the overlay as a bold percentage. A call to
' SetText with non-empty text replaces the percentage with a plain message instead.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' Interaction logic for SolmezaBar.xaml
''' </summary>
Public Class SolmezaBar

    Private m_Maximum As Integer
    Private m_Value As Integer = 0

    Public Property Maximum As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Integer)
            m_Maximum = value
            ' Changing Maximum does not redraw the overlay, so the percentage only updates on the
            ' next Value assignment or SetText call.
            pBar.Maximum = value
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal iValue As Integer)
            m_Value = iValue
            pBar.Value = iValue
            ' The empty string makes SetText compute and show the percentage.
            SetText(String.Empty)
        End Set
    End Property

    Public Sub SetText(ByVal Text As String)
        With txtProc
            If Text = String.Empty Then
                Dim iPercent As Integer = 0
                ' Integer division truncates: Value 7 and Maximum 9 gives 700 \ 9 = 77. A zero
                ' Maximum leaves 0 % and avoids division by zero.
                If m_Maximum <> 0 Then iPercent = (m_Value * 100) \ m_Maximum
                .FontWeight = FontWeights.Bold
                .FontSize = 14
                If iPercent > 50 Then
                    .Foreground = Brushes.AliceBlue
                Else
                    .Foreground = Brushes.Black
                End If
                .Text = String.Format("{0} %", iPercent)
            Else
                .FontWeight = FontWeights.Normal
                .FontSize = 12
                .Foreground = Brushes.Black
                .Text = Text
            End If
        End With
    End Sub

End Class
