Imports System.IO

' Test helper of the loyalty job tests of mPos and mPosBack (linked into each), on the member web
' service stand-in (stubs/MemberWebSvc, started by build-and-test.sh; StartSettings writes its address):
' brings members in the way the stand-in's own members come: a file of their phone app's actions
' dropped into its import folder (see README), whose results it hands back.
Public Module MemberSvc

    ' A merchant code or phone number no earlier run has used: the stand-in keeps its data.
    Public Function NewNumber(ByVal szPrefix As String) As String
        Threading.Thread.Sleep(2)
        Return szPrefix & (Now.Ticks \ 10000 Mod 1000000000L).ToString()
    End Function

    ' The stand-in's data folder, as its start.sh chooses it.
    Public Function DataFolder() As String
        Dim szDir As String = Environment.GetEnvironmentVariable("MEMBERSVC_DATA")
        If Not String.IsNullOrEmpty(szDir) Then Return szDir
        Return If(Environment.UserName = "root", "/var/lib/mpos-membersvc", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local/share/mpos-membersvc"))
    End Function

    ' The member app's actions (join, scan, reserve), one a line; returns each line's result.
    Public Function MemberApp(ByVal ParamArray aLines() As String) As String()
        Dim szFile As String = Path.Combine(DataFolder(), "import", NewNumber("test") & ".txt")
        File.WriteAllLines(szFile, aLines)
        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        ws.MMMchtGetMbList("0.0.0.0", "") ' any call brings the file in
        Return File.ReadAllLines(Path.ChangeExtension(szFile, ".done")).Select(Function(s) s.Substring(s.IndexOf("=> ") + 3)).ToArray()
    End Function

End Module
