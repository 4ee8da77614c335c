' Stand-in for the Office shared type library (Microsoft.Office.Core, assembly "office"). Office is
' a host program that is not present here; only the values the code passes are given.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

End Namespace
