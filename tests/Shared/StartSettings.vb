' Test helper shared by the three test projects (linked into each): the settings start.sh writes where
' they are missing, as a first start reads them (the programs stop without a work folder; the jobs reach
' the member and HQ web service stand-ins, and the cloud server's upload pages, by the others). The
' tests' database set-ups (TestDatabase, ServiceDatabase) call it, whichever class runs first. The
' e-order stand-in's start (build-and-test.sh) writes its own, EOrderURL and ImageURL.
Public Module StartSettings

    Public Sub UseStartSettings()
        Dim szWork As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "mPosWork")
        IO.Directory.CreateDirectory(szWork)
        Dim aSetting(,) As String = {{"Server", "(local)"}, {"DBName", "mPos"}, {"WorkFolder", szWork}, {"MemberWebSvcURL", "http://127.0.0.1:8110/Service1.asmx"},
                                     {"HQWebSvcURL", "http://127.0.0.1:8100/Service1.asmx"}, {"CloudServer", Environment.MachineName}}
        For i As Integer = 0 To aSetting.GetUpperBound(0)
            If mdRegistry.mdRegGetLocalMachineString(aSetting(i, 0), "") = "" Then mdRegistry.mdRegSetLocalMachineString(aSetting(i, 0), aSetting(i, 1))
        Next
    End Sub

End Module
