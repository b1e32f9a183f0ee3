Imports System.Net.Sockets

Public Class DeveloperFormTests

    <Fact>
    Public Sub TestFormLogsTheListEventsOfItsButtons()
        Using f As New frmTest()
            f.Show()
            f.Button1.PerformClick()
            f.Button3.PerformClick()
            f.Button2.PerformClick()
            ' Each log line is split on spaces and only its third word, the event name, is
            ' compared, so clicking Button1, Button3 and then Button2 must log an add, an update
            ' and a delete in that order.
            Dim astrEvents = f.lbLog.Items.Cast(Of String)().Select(Function(s) s.Split(" "c)(2)).ToArray()
            Assert.Equal({"RowAdded", "RowUpdated", "RowDeleting"}, astrEvents)
        End Using
    End Sub

    <Fact>
    Public Sub StartSyncFormStartsTheServerAndStopSyncFormStopsIt()
        Using f As New frmStartSync(), fStop As New frmStopSync()
            f.Show()
            f.butStart.PerformClick()
            Using tcClient As New TcpClient()
                tcClient.Connect("127.0.0.1", 9001)
                Assert.True(tcClient.Connected)
            End Using
            ' A separate stop form shuts the server down, so the test expects the listener to be
            ' reachable from outside the form that started it.
            fStop.Show()
            fStop.butStop.PerformClick()
            Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", 9001))
        End Using
    End Sub

End Class
