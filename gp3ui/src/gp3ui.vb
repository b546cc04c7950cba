' Keeps one TCP link to a remote program and copies the text it sends onto controls of a given
' form. connect opens the link, sends ":0" and reads the first reply to get a one-character
' version, then starts an asynchronous read loop. Each completed read is split at its first colon
' into a tag and a value. Each control of the form whose Tag starts with that tag gets the value
' through the form's SetControlText, and then a new read is started. The version read and the read
' loop share one buffer, so the loop starts only after the version reply is in.
Imports System
Imports System.Net.Sockets
Imports System.Text
Imports System.Reflection

Public Class gp3ui
    Dim skt As TcpClient
    Dim netio As NetworkStream
    Dim enc As New ASCIIEncoding
    ''' <summary>
    ''' Upper bound 128 gives 129 bytes, reused by every read.
    ''' </summary>
    Dim buf(128) As Byte
    Dim main As Form
    ''' <summary>
    ''' Set to "!" when the first reply byte is not ":".
    ''' </summary>
    Public gp3ezversion As Char

    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' True only while skt is set; disconnect, a failed connect and end of stream all clear
            ' it.
            Return (skt IsNot Nothing)
        End Get
    End Property

    Private Sub StartRead()
        ' Zeroing matters because callback decodes the whole buffer, so a short message is
        ' followed by zeros.
        For i = 0 To buf.Length - 1
            buf(i) = 0
        Next

        netio.BeginRead(buf, 0, buf.Length, AddressOf callback, Nothing)
    End Sub

    Public Sub disconnect()
        Try
            If skt IsNot Nothing Then
                ' The goodbye is written before the stream is flushed and closed, so the remote
                ' side can see it.
                sendRawString("!bye") 'say, goodbye
                netio.Flush()
                netio.Close()
                skt.Close()
                skt = Nothing
            End If
        Catch os As Exception
            'don't care that the goodbye failed, but the link is closed all the same
            skt.Close()
            skt = Nothing
        End Try

    End Sub

    Public Sub connect(ByVal host As String, ByVal port As Integer)
        If skt IsNot Nothing Then
            disconnect()
        End If
        Try
            skt = New TcpClient(host, port)
            netio = skt.GetStream()
            sendRawString(":0") 'return version
            netio.Read(buf, 0, buf.Length)
        Catch ex As Exception
            MessageBox.Show("Can't Connect: " & ex.Message())
            ' A link that was opened but failed the version exchange is closed, so it does not
            ' count as connected.
            If skt IsNot Nothing Then skt.Close()
            skt = Nothing
            Exit Sub
        End Try

        ' Example: a reply starting ":3" gives version '3'.
        If ChrW(buf(0)).ToString <> ":" Then
            gp3ezversion = "!"c
        Else
            gp3ezversion = ChrW(buf(1))
        End If

        StartRead()
    End Sub

    Public Sub New(ByVal f As Form, ByVal host As String, ByVal port As Integer)
        main = f
        connect(host, port)
    End Sub

    Public Delegate Sub SetTextCallback(ByVal c As Control, ByVal vtext As String, ByVal xtra As String)

    Public Sub SetText(ByVal c As Control, ByVal vtext As String, ByVal xtra As String)

        Dim mi() As MemberInfo
        Dim dat As Object
        Dim i As Integer
        Dim iv As Integer
        Dim fval As Single

        c.Show()
        mi = c.GetType.FindMembers(MemberTypes.Property, _
            BindingFlags.Public Or BindingFlags.Instance, _
            System.Type.FilterName, _
            "Checked")

        ' Any control with a public Checked property is handled as a checkbox, and xtra is taken
        ' as a bit number.
        If mi.Length <> 0 Then
            'This is a checkbox
            dat = c
            Int32.TryParse(xtra, i)
            Int32.TryParse(vtext, iv)
            ' Bit numbers 8 and up test the inverted value: xtra "10", vtext "5" gives i 2 and iv
            ' -6; -6 And 4 is 0, so the box is cleared.
            If i >= 8 Then
                i -= 8
                iv = Not iv
            End If
            If (iv And Math.Pow(2, i)) = 0 Then
                dat.Checked = False
            Else
                dat.Checked = True
            End If

        Else
            If xtra = "" Then
                c.Text = vtext
            Else
                ' With a format, vtext must parse as Single: "3.14159" with "0.00" gives "3.14".
                fval = Single.Parse(vtext)
                c.Text = Format(fval, xtra)
            End If
        End If

    End Sub

    Public Sub SetText(ByVal c As Control, ByVal vtext As String, ByVal xtra As String, ByVal cb As SetTextCallback)
        ' Reads finish on a worker thread, so the update is handed to the form's own thread.
        If main.InvokeRequired Then
            main.Invoke(cb, c, vtext, xtra)
        Else
            SetText(c, vtext, xtra)
        End If

    End Sub

    Private Sub callback(ByVal r As IAsyncResult)
        Dim cv(256) As Char
        Dim frm As Object
        Dim s As String
        Dim tag As String
        Dim i As Integer
        Dim testc As Control
        Dim xtra As String
        Dim myt As String

        If skt Is Nothing Then
            'can occur if disconnect was done and one more read is pending
            Exit Sub
        End If

        Try
            ' Zero bytes means the remote side closed, so the link is dropped and no read is
            ' restarted.
            If netio.EndRead(r) <= 0 Then
                netio.Close()
                skt.Close()
                skt = Nothing
                Exit Sub
            End If

        Catch ex As Exception
            ' The link was closed under the read (disconnect); no new read is started.
            Exit Sub
        End Try

        frm = main
        enc.GetChars(buf, 0, buf.Length, cv, 0)
        s = New String(cv, 0, cv.Length)

        i = s.IndexOf(":")
        ' Rejects both a missing colon and an empty tag such as ":5".
        If i <= 0 Then
            'not a good command, ignore
            StartRead()
            Exit Sub
        End If

        tag = s.Substring(0, i)
        s = s.Substring(i + 1)

        ' Only direct children of the form are checked; a Tag "temp:0.0" matches tag "temp" with
        ' format "0.0".
        For Each testc In main.Controls
            If testc.Tag Is Nothing Then
                Continue For
            End If

            i = testc.Tag.ToString.IndexOf(":")
            If i <= 0 Then
                myt = testc.Tag
                xtra = ""
            Else
                myt = testc.Tag.ToString.Substring(0, i)
                xtra = testc.Tag.ToString.Substring(i + 1)
            End If
            If myt = tag Then
                ' Late-bound, so the form passed to New must define SetControlText.
                frm.SetControlText(testc, s, xtra)
            End If
        Next

        StartRead()
    End Sub

    Public Sub sendString(ByVal tag As String, ByVal cmd As String)
        sendRawString(tag & ":" & cmd)
    End Sub

    Public Sub sendRawString(ByVal s As String)
        Dim newdata As Byte()

        If s Is Nothing Then
            Exit Sub
        End If

        newdata = enc.GetBytes(s)
        ' No terminator is added; the remote side gets exactly these characters.
        netio.Write(newdata, 0, newdata.Length)
    End Sub

    Public Sub startscript()
        sendRawString("!start")
    End Sub

    Public Sub stopscript()
        sendRawString("!stop")
    End Sub

    Public Sub quitGP3EZ()
        sendRawString("!quit")
    End Sub

    Public Sub hideGP3EZ()
        sendRawString("!hide")
    End Sub

    Public Sub showGP3EZ()
        sendRawString("!show")
    End Sub

    Public Sub resetTriggers()
        sendRawString("!treset")
    End Sub

End Class
