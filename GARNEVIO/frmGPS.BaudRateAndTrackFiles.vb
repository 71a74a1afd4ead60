' Saves the chosen GPS baud rate to Baud_Rate.dat in the data folder's GPSTrack directory and
' falls back to 4800 when the write fails. It also starts a new track file named after the current
' minute. File number 99 stays open for later writes, with chkGpsTrackFileOpen flagging it.
Imports System.IO

Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form


    Private Sub cbBaudRate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBaudRate.SelectedIndexChanged

        ' Nothing is written when the selection already matches the current rate.
        If cbBaudRate.SelectedItem = BaudRate.ToString Then Exit Sub

        Dim txtPath As String = ""
        ' Dir returns an empty string when the folder is missing, so the folder is created first.
        If Dir(frmMain.DataDir & "\GPSTrack\", FileAttribute.Directory) <> "" Then
            txtPath = frmMain.DataDir & "\GPSTrack\Baud_Rate.dat"
        Else
            Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
            txtPath = frmMain.DataDir & "\GPSTrack\Baud_Rate.dat"
        End If
        Try
            FileOpen(11, txtPath, OpenMode.Output)
            PrintLine(11, cbBaudRate.SelectedItem.ToString)
            FileClose(11)
            ' Val reads the leading number, so "9600" gives 9600. The rate changes only after the
            ' write succeeds.
            BaudRate = CInt(Val(cbBaudRate.SelectedItem.ToString))
        Catch ex As Exception
            ' If saving fails, 4800 is used instead, and written when the file takes it.
            FileClose(11)
            BaudRate = 4800
            Try
                FileOpen(11, txtPath, OpenMode.Output)
                PrintLine(11, "4800")
            Catch
            End Try
            FileClose(11)
        End Try
    End Sub

    Private Sub createGpsTrackFiles()

        Try
            ' Any earlier track on number 99 is closed first, and errors are ignored.
            FileClose(99)
            chkGpsTrackFileOpen = False
        Catch ex As Exception
        End Try

        Dim yy As String
        ' Builds a name such as ...-0907 for 9:07. Starts within the same minute share a name, and
        ' FileMode.Create empties the earlier file.
        yy = Now.Year & Now.Month.ToString.PadLeft(2, "0"c) & Now.Day.ToString.PadLeft(2, "0"c) & "-" & Now.Hour.ToString.PadLeft(2, "0"c) & Now.Minute.ToString.PadLeft(2, "0"c)

        Dim txtPath As String
        txtPath = ""
        If Dir(frmMain.DataDir & "\GPSTrack\", FileAttribute.Directory) <> "" Then
            txtPath = frmMain.DataDir & "\GPSTrack\" & yy & ".trk"
        Else
            Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
            txtPath = frmMain.DataDir & "\GPSTrack\" & yy & ".trk"
        End If

        Dim fs As FileStream = New FileStream(txtPath, FileMode.Create)
        fs.Close()

        FileOpen(99, txtPath, OpenMode.Output)

        chkGpsTrackFileOpen = True

    End Sub

End Class
