' Stand-in for the awcled LED control that gp3ui's form uses: a round LED drawn lit in its colour
' while Checked and dark while not. Only the members that gp3ui calls are here.

Public Enum LEDColor
    Red
End Enum

Public Class awcled
    Inherits Control

    Private m_checked As Boolean
    Private m_color As LEDColor = LEDColor.Red

    Public Property Checked() As Boolean
        Get
            Return m_checked
        End Get
        Set(ByVal value As Boolean)
            m_checked = value
            Invalidate()
        End Set
    End Property

    Public Property Color() As LEDColor
        Get
            Return m_color
        End Get
        Set(ByVal value As LEDColor)
            m_color = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim lit As Drawing.Color = Drawing.Color.FromName(m_color.ToString())
        Using b As New SolidBrush(If(m_checked, lit, ControlPaint.Dark(lit, 0.5F)))
            e.Graphics.FillEllipse(b, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub
End Class
