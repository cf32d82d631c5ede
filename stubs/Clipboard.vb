' Stand-in for the Windows clipboard as F_main reads it (Clipboard.GetDataObject and Clear), in the
' program's own namespace so that it is taken before System.Windows.Forms.Clipboard. Mono's X11
' clipboard gives Nothing when it is empty, takes no bitmap from another program and stops the
' program on a PNG image. This one asks Debian's xclip for the clipboard's text and PNG image.
Imports System.IO

Friend NotInheritable Class Clipboard
    Friend Shared Function GetDataObject() As IDataObject
        Dim data As New DataObject
        Dim targets As String = Text.Encoding.UTF8.GetString(Xclip("-o -t TARGETS"))
        If targets.Contains("UTF8_STRING") Then data.SetData(DataFormats.Text, Text.Encoding.UTF8.GetString(Xclip("-o -t UTF8_STRING")))
        If targets.Contains("image/png") Then data.SetData(DataFormats.Bitmap, New Bitmap(New MemoryStream(Xclip("-o -t image/png"))))
        Return data
    End Function

    ' xclip stays behind to hold the empty text, on pipes of its own that are not read.
    Friend Shared Sub Clear()
        Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -i /dev/null") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}).WaitForExit()
    End Sub

    ' Runs xclip on the clipboard selection and gives what it writes.
    Private Shared Function Xclip(args As String) As Byte()
        Dim psi As New ProcessStartInfo("xclip", "-selection clipboard " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi), output As New MemoryStream
            p.StandardOutput.BaseStream.CopyTo(output)
            p.WaitForExit()
            Return output.ToArray()
        End Using
    End Function
End Class
