Module modDeclarations

    ''' <summary>
    ''' Paths are relative, so images and sounds resolve against the current working directory. Each
    ''' folder string ends with a slash because file names are appended directly.
    ''' </summary>
    Public winpath As String = "images/win/"
    Public shapespath As String = "images/shapes/"
    Public soundpath As String = "sounds/"
    Public filename As String

    Public SoundMain As New clsCommon.SoundClass 'Init sound class
    Public plysnd As Boolean = True 'Player want sounds en/dis-abled
    Public playAbout As Boolean = True 'Start first time Dorrorix's sound in frmAbout and
    Public spiderSound As Boolean 'then only switch once to Dorrorix's sound until another
    Public butterflySound As Boolean 'situation happens.
    Public fishSound As Boolean
    Public planeSound As Boolean
    Public WAwinBright As Boolean

    '************** Type declarations
    'Animation
    Public Structure AnimCoords
        Dim X As Integer, Y As Integer, W As Integer, H As Integer, XPlus As Boolean, _
                YPlus As Boolean, XStart As Integer, YStart As Integer, Switch As Boolean, _
                Visible As Boolean
    End Structure

    'Pictureboxes
    Public Structure PicCoords
        Dim X As Integer, Y As Integer, Source As String, Visible As Boolean
    End Structure

    '****** Variable declarations
    'Contains all stuff from the class/structs
    Public Spider As AnimCoords, Butterfly As AnimCoords, Fish As AnimCoords, _
            Plane As AnimCoords, Verkade As AnimCoords
    Public wFish As Integer, showFish As Integer, fishcycle As Integer
    ''' <summary>
    ''' VB array bounds are inclusive: PB(12) has 13 slots (0 to 12) and PBsub(4) has 5 (0 to 4).
    ''' </summary>
    Public PB(12) As PicCoords 'Contains the children in frmShapes
    Public PBsub(4) As PicCoords

End Module
