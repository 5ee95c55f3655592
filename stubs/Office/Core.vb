' Stand-in for the shared Office types (Microsoft.Office.Core) that Form1 uses.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoFalse
        msoTrue
        msoTriStateMixed
    End Enum

    ''' <summary>
    ''' 0, with no name here, is the portrait default.
    ''' </summary>
    Public Enum MsoOrientation
        msoOrientationHorizontal = 1
    End Enum
End Namespace
