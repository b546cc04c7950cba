''' <summary>
''' Drives a GP3EZ link through a gp3ui object that is created on Connect with the port held in
''' port, which is 333 at load and can be changed through Set Port while disconnected. Menu items
''' are enabled each time their dropdowns open, based on whether gp3 exists and reports IsConnected.
''' Button1 sends its Tag text over the link. SetControlText passes ProcessControlText to gp3ui as a
''' callback, and that callback rescales Label1 values before calling SetText.
''' </summary>
Public Class Form1
    Dim port As Integer
    Dim gp3 As gp3ui

    Public Sub ProcessControlText(ByVal c As Control, ByVal s As String, ByVal xtra As String)
        ' I want here to sneak in some scale & offset calc
        If c.Name = "Label1" Then
            Dim v As Double
            ' Double.Parse throws on text that is not numeric, so Label1 must receive a number,
            ' for example "0.25", which becomes "25".
            v = Double.Parse(s)
            v = v * 100
            s = v.ToString
        End If

        ' The three-argument overload is called here, not the callback overload used by
        ' SetControlText.
        gp3.SetText(c, s, xtra)
    End Sub

    Public Sub SetControlText(ByVal c As Control, ByVal s As String, ByVal xtra As String)
        gp3.SetText(c, s, xtra, AddressOf ProcessControlText)
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' gp3 stays Nothing until Connect has been clicked at least once.
        If gp3 IsNot Nothing Then
            gp3.disconnect()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        port = 333
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim b As Button
        b = CType(sender, Button)
        ' GP3EZ may have closed the link since Connect; then the button goes off until the next one.
        If Not gp3.IsConnected Then
            b.Enabled = False
            Exit Sub
        End If
        ' The Tag text is sent with "+" as the second argument.
        gp3.sendString(CStr(b.Tag), "+")
    End Sub

    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem.Click
        ' Each Connect builds a new gp3ui, using whatever port is current at that moment.
        gp3 = New gp3ui(Me, "localhost", port)
        Button1.Enabled = gp3.IsConnected
    End Sub

    ' Files menu dropdown opening
    Private Sub FileToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        If (gp3 Is Nothing) Then
            ConnectToolStripMenuItem.Checked = False
            ConnectToolStripMenuItem.Enabled = True
            DisconnectToolStripMenuItem.Enabled = False
            SetPortToolStripMenuItem.Enabled = True
        Else
            ConnectToolStripMenuItem.Checked = gp3.IsConnected
            ConnectToolStripMenuItem.Enabled = Not gp3.IsConnected
            DisconnectToolStripMenuItem.Enabled = gp3.IsConnected
            ' The port can only be changed while no connection is open, because a new port only
            ' takes effect on the next Connect.
            SetPortToolStripMenuItem.Enabled = Not gp3.IsConnected
        End If

        SetPortToolStripMenuItem.Text = "&Set Port (" + port.ToString + ")"
    End Sub

    Private Sub ControlToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlToolStripMenuItem.DropDownOpening
        Dim conn As Boolean
        ' The If operator short-circuits, so IsConnected is not read while gp3 is Nothing.
        conn = If((gp3 Is Nothing), False, gp3.IsConnected)
        StartToolStripMenuItem.Enabled = conn
        StopToolStripMenuItem.Enabled = conn
        ShowToolStripMenuItem.Enabled = conn
        HideToolStripMenuItem.Enabled = conn
    End Sub

    Private Sub SetPortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPortToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Enter GP3EZ port number", "Enter", port.ToString)
        ' InputBox returns "" on Cancel, so cancelling leaves port unchanged.
        If (s = "") Then
            ' Empty String dissables cancelling to stay compatible
        Else
            Dim i As Integer
            ' Input that is not a whole number is ignored and port keeps its old value.
            If Integer.TryParse(s, i) Then
                port = i
            End If
        End If
    End Sub

    Private Sub DisconnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectToolStripMenuItem.Click
        ' This item is enabled only while gp3 exists and is connected.
        gp3.disconnect()
        Button1.Enabled = False
    End Sub

    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        gp3.startscript()
    End Sub

    Private Sub StopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem.Click
        gp3.stopscript()
    End Sub

    Private Sub HideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideToolStripMenuItem.Click
        gp3.hideGP3EZ()
    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        gp3.showGP3EZ()
    End Sub
End Class
