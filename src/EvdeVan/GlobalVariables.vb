''' <summary>
''' Values shared by the programs that use this library. Port.Dprnt.vb imports it; nothing in the
''' tree reads a member of it yet.
''' </summary>
Public Module GlobalVariables
End Module
