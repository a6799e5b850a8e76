' Wraps the winmm PlaySound API so the program can play a WAV file by path asynchronously, either
' once or looping, through a shared SoundClass instance.
Imports System.Runtime.InteropServices

Public Class clsCommon

    Public Class SoundClass
        Public Declare Auto Function PlaySound Lib "winmm.dll" ( _
                <MarshalAs(UnmanagedType.LPTStr)> ByVal name As String, _
                ByVal hmod As Short, _
                ByVal flags As Integer) As Integer
        Public Const SND_SYNC As Integer = &H0
        Public Const SND_ASYNC As Integer = &H1
        Public Const SND_FILENAME As Integer = &H20000
        Public Const SND_RESOURCE As Integer = &H40004
        Public Const SND_LOOP As Integer = &H8

        Sub New()
        End Sub

        Public Sub PlaySoundFile(ByVal filename As String, ByVal doLoop As Boolean)
            If doLoop = True Then
                ' SND_LOOP with SND_ASYNC keeps repeating the file until another PlaySound call,
                ' such as PlaySound(Nothing, 0, 0), stops or replaces it.
                PlaySound(filename, 0, SND_FILENAME Or SND_ASYNC Or SND_LOOP)
            Else
                PlaySound(filename, 0, SND_FILENAME Or SND_ASYNC)
            End If
        End Sub

    End Class

End Class
