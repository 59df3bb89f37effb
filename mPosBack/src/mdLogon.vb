''' <summary>
''' Looks up active users in VUser and reports the first matching row. A user can be found by an
''' encoded password or card value, by numeric user id, or by card number. Each function builds a
''' SQL string, fills a new DataTable through mdSQLFillData, and treats a failed fill the same as no
''' match. DoLogon and DoLogonUserid write the matched row's levels, name and id into the shared gl*
''' globals. The lookup functions leave those globals alone and return the user name, and
''' mdGetUserLevel also passes levels back through ByRef arguments. When several rows match, only
''' row 0 is used.
''' </summary>
Module mdLogon
    Public Function DoLogon(ByVal szPassword As String) As Boolean
        Dim bSuccess As Boolean
        Dim bDoLogon As Boolean
        Dim dtbLogon As DataTable
        Dim szPasswordEncrypt As String

        ' An empty password returns False before any encoding or query, so the globals stay as
        ' they were.
        If szPassword = "" Then Return False

        szPasswordEncrypt = ""
        dtbLogon = New DataTable
        bDoLogon = False

        ' The password is encoded with clsKeyCode.GetPasswordEncrypt, and single quotes are
        ' doubled so the value fits inside a quoted SQL literal. The same encoded value is
        ' compared against both usrPassword and usrMegnaticCard, so a match on either column logs
        ' the user in.
        szPasswordEncrypt = Replace(clsKeyCode.GetPasswordEncrypt(szPassword), "'", "''")

        Dim szSqlstr As String
        ' Only when gnBchid is 9999 are rows limited to that bchid; any other value searches rows
        ' regardless of bchid.
        If gnBchid = 9999 Then
            szSqlstr = "Select usrid,usrLevel,usrName,usrRptLevel,usrLevel2,usrRptLevel2 from VUser where bchid=" & gnBchid & " and usrActive<>0 and (usrPassword='" & szPasswordEncrypt & "' or usrMegnaticCard='" & szPasswordEncrypt & "')"

        Else

            szSqlstr = "Select usrid,usrLevel,usrName,usrRptLevel,usrLevel2,usrRptLevel2 from VUser where usrActive<>0 and (usrPassword='" & szPasswordEncrypt & "' or usrMegnaticCard='" & szPasswordEncrypt & "')"
        End If

        ' A failed fill returns False and leaves the globals unchanged.
        bSuccess = mdSQLFillData(szSqlstr, dtbLogon, Nothing)
        If bSuccess = False Then
            Return False
        End If

        ' The globals are set only on a match. With no match, False is returned and the globals
        ' keep any earlier logon's values.
        If dtbLogon.Rows.Count > 0 Then
            glUsrLevel = dtbLogon.Rows(0).Item("usrLevel")
            glUsrRptLevel = dtbLogon.Rows(0).Item("usrRptLevel")
            ' usrLevel2 and usrRptLevel2 go through mdUtil.mdVal, while usrLevel and usrRptLevel
            ' are assigned directly.
            glUsrLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrLevel2"))
            glUsrRptLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrRptLevel2"))
            glUsrName = dtbLogon.Rows(0).Item("usrName")
            glUsrid = CStr(dtbLogon.Rows(0).Item("usrid"))
            bDoLogon = True
        End If

        Return bDoLogon

    End Function


    Public Function DoLogonUserid(ByVal szUserid As String) As Boolean
        Dim bSuccess As Boolean
        Dim bDoLogon As Boolean
        Dim dtbLogon As DataTable
        Dim szPasswordEncrypt As String

        If szUserid = "" Then Return False
        ' szUserid is placed unquoted in the WHERE clause, so only numeric text reaches the query.
        ' For example, "42" gives "usrid=42", while "abc" returns False without querying.
        If Not IsNumeric(szUserid) Then Return False

        szPasswordEncrypt = ""
        dtbLogon = New DataTable
        bDoLogon = False

        Dim szSqlstr As String = "Select usrid,usrLevel,usrName,usrRptLevel,usrLevel2,usrRptLevel2 from VUser where usrActive<>0 " & _
                                      "and usrid=" & szUserid & ""

        bSuccess = mdSQLFillData(szSqlstr, dtbLogon, Nothing)
        If bSuccess = False Then
            Return False
        End If

        ' These are the same global assignments as in DoLogon, so a successful call by id replaces
        ' any user that DoLogon had set.
        If dtbLogon.Rows.Count > 0 Then
            glUsrLevel = dtbLogon.Rows(0).Item("usrLevel")
            glUsrRptLevel = dtbLogon.Rows(0).Item("usrRptLevel")
            glUsrLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrLevel2"))
            glUsrRptLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrRptLevel2"))
            glUsrName = dtbLogon.Rows(0).Item("usrName")
            glUsrid = CStr(dtbLogon.Rows(0).Item("usrid"))
            bDoLogon = True
        End If

        Return bDoLogon

    End Function


    Public Function mdGetUser(ByVal szPassword As String) As String
        Dim bSuccess As Boolean
        Dim dtbLogon As DataTable
        Dim szUserName As String

        Dim szPasswordEncrypt As String

        szPasswordEncrypt = ""
        dtbLogon = New DataTable
        szUserName = ""

        ' There is no empty check here, so an empty password is still encoded and queried.
        szPasswordEncrypt = Replace(clsKeyCode.GetPasswordEncrypt(szPassword), "'", "''")

        Dim szSqlstr As String = "Select usrLevel,usrName from VUser where usrActive<>0 " & _
                                       "and (usrPassword='" & szPasswordEncrypt & "' or usrMegnaticCard='" & szPasswordEncrypt & "')"

        bSuccess = mdSQLFillData(szSqlstr, dtbLogon, Nothing)
        ' An empty string stands for both a failed query and no match, so callers cannot tell the
        ' two apart.
        If bSuccess = False Then
            Return ""
        End If

        If dtbLogon.Rows.Count > 0 Then
            szUserName = dtbLogon.Rows(0).Item("usrName")
        End If

        Return szUserName

    End Function

    Public Function mdGetUserByCardNum(ByVal szCardNum As String) As String
        Dim bSuccess As Boolean
        Dim dtbLogon As DataTable
        Dim szUserName As String

        szUserName = ""
        dtbLogon = New DataTable

        ' Matches on usrCardNumber, not the usrMegnaticCard column used by the password lookups.
        ' The card number is compared as given, with only its quotes doubled and no encoding.
        Dim szSqlstr As String = "Select usrLevel,usrName from VUser where usrActive<>0 " & _
                                       "and usrCardNumber='" & Replace(szCardNum, "'", "''") & "'"

        bSuccess = mdSQLFillData(szSqlstr, dtbLogon, Nothing)
        If bSuccess = False Then
            Return ""
        End If

        If dtbLogon.Rows.Count > 0 Then
            szUserName = dtbLogon.Rows(0).Item("usrName")
        End If

        Return szUserName

    End Function
    ''' <summary>
    ''' The ByRef level arguments are written only when a row matches. On failure or no match they
    ''' keep the caller's values and the function returns "".
    ''' </summary>
    Public Function mdGetUserLevel(ByVal szPassword As String, ByRef nUserLevel As enumUsrLevel _
                                   , ByRef nReportLevel As enumUsrRptLevel, ByRef nUserLevel2 As enumUsrLevel2 _
                                   , ByRef nReportLevel2 As enumUsrRptLevel2) As String

        Dim bSuccess As Boolean
        Dim dtbLogon As DataTable
        Dim szUserName As String

        Dim szPasswordEncrypt As String

        szPasswordEncrypt = ""
        dtbLogon = New DataTable
        szUserName = ""

        szPasswordEncrypt = Replace(clsKeyCode.GetPasswordEncrypt(szPassword), "'", "''")

        Dim szSqlstr As String = "Select usrName,usrLevel,usrRptLevel,usrLevel2,usrRptLevel2 from VUser where usrActive<>0 " & _
                                       "and (usrPassword='" & szPasswordEncrypt & "' or usrMegnaticCard='" & szPasswordEncrypt & "')"

        bSuccess = mdSQLFillData(szSqlstr, dtbLogon, Nothing)
        If bSuccess = False Then
            Return ""
        End If

        If dtbLogon.Rows.Count > 0 Then
            ' Results go to the caller's arguments instead of the gl* globals, so the current
            ' logon's state is not changed.
            nUserLevel = dtbLogon.Rows(0).Item("usrLevel")
            nReportLevel = dtbLogon.Rows(0).Item("usrRptLevel")
            nUserLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrLevel2"))
            nReportLevel2 = mdUtil.mdVal(dtbLogon.Rows(0).Item("usrRptLevel2"))
            szUserName = dtbLogon.Rows(0).Item("usrName")
        End If

        Return szUserName

    End Function

End Module
