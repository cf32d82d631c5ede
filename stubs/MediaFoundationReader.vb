' Stand-in for NAudio's MediaFoundationReader (Windows Media Foundation's decoder), which this
' machine lacks. It decodes the file with Debian's flac program into a temporary WAV file, deleted
' on Dispose, and is the WaveStream over it. A file that flac cannot decode throws.
Imports System.IO
Imports NAudio.Wave

Namespace Global.NAudio.Wave
    Public Class MediaFoundationReader
        Inherits WaveStream
        Private ReadOnly wavPath As String = Path.GetTempFileName()
        Private ReadOnly wav As WaveFileReader

        Public Sub New(file As String)
            ' 24-bit output stays plain PCM, which WaveChannel32 takes.
            Dim psi As New ProcessStartInfo("flac", "-d -s -f --force-legacy-wave-format -o """ & wavPath & """ """ & file & """") With {.UseShellExecute = False, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                Dim errors As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then
                    IO.File.Delete(wavPath)
                    Throw New InvalidDataException(errors)
                End If
            End Using
            wav = New WaveFileReader(wavPath)
        End Sub

        Public Overrides ReadOnly Property WaveFormat As WaveFormat
            Get
                Return wav.WaveFormat
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return wav.Length
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Return wav.Position
            End Get
            Set(value As Long)
                wav.Position = value
            End Set
        End Property

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return wav.Read(buffer, offset, count)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso wav IsNot Nothing Then
                wav.Dispose()
                IO.File.Delete(wavPath)
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
