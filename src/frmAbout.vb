''' <summary>
''' Shows the about screen. On load it switches the looping sound to dorrorix.wav when sounds are
''' enabled, fills the title and credits labels and sets two custom cursors. Clicking picClose sets
''' playAbout and closes the form, and closing disposes both cursors.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If plysnd Then
            ' Passing Nothing stops whatever sound is playing, so the looping dorrorix.wav
            ' replaces it instead of being ignored.
            SoundMain.PlaySound(Nothing,0,0)
            SoundMain.PlaySoundFile(soundpath & "dorrorix.wav", True)
        End If

        Dim teks As String
        'Title
        teks = "Dorrorix's first game - Dorrorix's eerste spel" & ControlChars.CrLf
        teks &= "Shapes and Colors - Vormen en Kleuren v. 1.0"
        lblTitle.Text = teks
        'About
        teks = "Written in Visual Basic.NET 2003 by:" & ControlChars.CrLf & _
                ControlChars.CrLf
        teks &= "Alex J. Doe (ajdoe)," & ControlChars.CrLf
        teks &= "The Netherlands." & ControlChars.CrLf & ControlChars.CrLf
        teks &= "(c) A.J. Doe," & ControlChars.CrLf
        teks &= "January 2007." & ControlChars.CrLf & ControlChars.CrLf
        teks &= "All photographs/images copyright" & ControlChars.CrLf
        teks &= "Dorrorix Doe, Kim Smith" & ControlChars.CrLf
        teks &= "and Alex Doe." & ControlChars.CrLf & ControlChars.CrLf
        teks &= "Send your comments/feedback if you like to: info@author.example"
        lblAbout.Text = teks

        'Mouse pointer
        Me.Cursor = New Cursor("cursors/shapes_and_colors_face1.cur")
        ' Cursor files are read by relative path, like the image and sound paths in
        ' modDeclarations.
        picClose.Cursor = New Cursor("cursors/shapes_and_colors_face2.cur")

    End Sub

    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click

        playAbout = True
        Close()

    End Sub

    Private Sub frmAbout_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Both cursors were created from files in Load, so they are released here.
        Me.Cursor.Dispose()
        picClose.Cursor.Dispose()

    End Sub

End Class
