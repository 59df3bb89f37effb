Imports System.Data.SqlClient

''' <summary>
''' Shows and edits one customer: TCst, or TCstStoDpst for stock deposit customers (ViewType).
''' The host switches it between viewing, a new customer and modifying (GetEditType) and saves
''' it locally (Save) or on the cloud database (SaveCustOnCloud).
''' </summary>
Public Class ctrlCustInfo
    Public _nId As Integer = 0
    Public _nCstType As mdConst.enumTCstType = mdConst.enumTCstType.Personal
    Private _nViewType As mdConst.enumTCstViewType = mdConst.enumTCstViewType.Cst
    Private _nEditType As mdConst.enumEditType = mdConst.enumEditType.TypeView
    Private _nBchid As Integer = 0
    Private _bShowLayoutWidth As Boolean = False

    Public Property ViewType() As mdConst.enumTCstViewType
        Get
            Return _nViewType
        End Get
        Set(ByVal value As mdConst.enumTCstViewType)
            _nViewType = value
        End Set
    End Property

    ''' <summary>
    ''' True keeps the fields at their layout width, and a narrower control scrolls sideways; False
    ''' stretches or narrows them with the control.
    ''' </summary>
    Public Property ShowLayoutWidth() As Boolean
        Get
            Return _bShowLayoutWidth
        End Get
        Set(ByVal value As Boolean)
            _bShowLayoutWidth = value
            Me.AutoScrollMinSize = New Size(If(value, txtName.Right + 10, 0), Me.AutoScrollMinSize.Height)
            For Each ctl As Control In Me.Controls
                If Not TypeOf ctl Is Label AndAlso Not TypeOf ctl Is CheckBox Then
                    ctl.Anchor = If(value, AnchorStyles.Top Or AnchorStyles.Left, AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
                End If
            Next
        End Set
    End Property

    Public ReadOnly Property GetEditType() As mdConst.enumEditType
        Get
            Return _nEditType
        End Get
    End Property

    Private ReadOnly Property TableName() As String
        Get
            Return If(_nViewType = mdConst.enumTCstViewType.StoDpst, "TCstStoDpst", "TCst")
        End Get
    End Property

    ''' <summary>
    ''' Fills the lists. The price group names are the "|" separated comString of TSyncCommon comid
    ''' 1, where position i is price group i (see frmStoItmList); an unnamed group shows its number.
    ''' </summary>
    Public Sub LoadData()
        cbCstType.Items.Clear()
        cbCstType.Items.AddRange(New String() {"Personal", "Company"})
        cbGender.Items.Clear()
        cbGender.Items.AddRange(New String() {"Male", "Female"})

        Dim arrName() As String = {""}
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT comString FROM TSyncCommon WHERE bchid=@p0 AND comid=1 ", gnBchid).Tables(0)
        If dt.Rows.Count > 0 Then arrName = dt.Rows(0)(0).ToString.Split("|"c)
        cbPriceGroup.Items.Clear()
        For i As Integer = 0 To Math.Max(arrName.Length, 5) - 1
            cbPriceGroup.Items.Add(If(i < arrName.Length AndAlso arrName(i) <> "", arrName(i), CStr(i)))
        Next
        Call ClearVal()
        Call SetMode(mdConst.enumEditType.TypeView)
    End Sub

    Public Sub EditNew()
        _nId = 0
        _nBchid = gnBchid
        Call ClearVal()
        Call SetMode(mdConst.enumEditType.TypeNew)
        txtName.Focus()
    End Sub

    Public Sub Modify()
        Call SetMode(mdConst.enumEditType.TypeModify)
    End Sub

    Public Sub EditCancel()
        Call SetMode(mdConst.enumEditType.TypeView)
        If _nId <> 0 Then DispDetail(_nId, _nBchid)
    End Sub

    ''' <summary>
    ''' Shows customer nId of branch nBchid (0 for this branch).
    ''' </summary>
    Public Sub DispDetail(ByVal nId As Integer, ByVal nBchid As Integer)
        _nId = nId
        _nBchid = If(nBchid = 0, gnBchid, nBchid)
        Call ClearVal()
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT * FROM " & TableName & " WHERE cstid=@p0 AND bchid=@p1 ", _nId, _nBchid).Tables(0)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim dr As DataRow = dt.Rows(0)
        txtName.Text = GetStr(dr, "cstName")
        txtDispName.Text = GetStr(dr, "cstDispName")
        cbCstType.SelectedIndex = If(mdUtil.mdVal(GetStr(dr, "cstType")) = mdConst.enumTCstType.Company, 1, 0)
        txtIC.Text = GetStr(dr, "cstIC")
        txtCmpRegNo.Text = GetStr(dr, "cstCmpRegNo")
        txtGSTNo.Text = GetStr(dr, "cstGSTNo")
        ' As the customer import stores it: cstMale is 0 for "Male".
        cbGender.SelectedIndex = If(dt.Columns.Contains("cstMale") AndAlso Not IsDBNull(dr("cstMale")) AndAlso CBool(dr("cstMale")), 1, 0)
        SetDate(dpBirthday, dr, "cstBirthday")
        txtRace.Text = GetStr(dr, "cstRace")
        txtCitizen.Text = GetStr(dr, "cstCitizen")
        txtTel.Text = GetStr(dr, "cstTel")
        txtSMS.Text = GetStr(dr, "cstSMS")
        txtEmail.Text = GetStr(dr, "cstEmail")
        txtCardNum.Text = GetStr(dr, "cstCardNum")
        SetDate(dpExpired, dr, "cstExpiredDate")
        cbPriceGroup.SelectedIndex = Math.Min(CInt(mdUtil.mdVal(GetStr(dr, "cstPriceGroup"))), cbPriceGroup.Items.Count - 1)
        txtAddr1.Text = GetStr(dr, "cstAddr1")
        txtAddr2.Text = GetStr(dr, "cstAddr2")
        txtAddr3.Text = GetStr(dr, "cstAddr3")
        txtCity.Text = GetStr(dr, "cstAddr4")
        txtPostcode.Text = GetStr(dr, "cstAddr5")
        txtState.Text = GetStr(dr, "cstAddr6")
        txtCountry.Text = GetStr(dr, "cstAddr7")
        txtDebtorCode.Text = GetStr(dr, "cstDebtorCode")
        txtMemo.Text = GetStr(dr, "cstMemo")
        ckActive.Checked = GetStr(dr, "cstActive") <> "" AndAlso CBool(dr("cstActive"))
    End Sub

    ''' <summary>
    ''' Saves the customer in this database. nId 0 adds a new one and returns its id.
    ''' </summary>
    Public Function Save(ByRef nId As Integer) As Boolean
        If Not CheckVal() Then Return False
        ' The caller hands 0; the customer being modified is the one this control shows.
        If nId = 0 Then nId = _nId
        Dim oRet As Object = SaveTo(mdGetSQLConnectString(), nId)
        If oRet Is Nothing Then Return False
        nId = oRet
        _nId = nId
        Call SetMode(mdConst.enumEditType.TypeView)
        Return True
    End Function

    ''' <summary>
    ''' Saves the customer on the cloud database that centralised customers live in, which gives a new
    ''' customer its id; bSaveLocal keeps the same record, under that id, in this database too.
    ''' </summary>
    Public Function SaveCustOnCloud(ByRef nId As Integer, ByVal bSaveLocal As Boolean) As Boolean
        If Not CheckVal() Then Return False
        If nId = 0 Then nId = _nId
        Dim oRet As Object = SaveTo(mdGetCloudSvrSQLConnectString(), nId)
        If oRet Is Nothing Then Return False
        If bSaveLocal AndAlso SaveTo(mdGetSQLConnectString(), oRet) Is Nothing Then Return False
        nId = oRet
        _nId = nId
        Call SetMode(mdConst.enumEditType.TypeView)
        Return True
    End Function

    Private Function CheckVal() As Boolean
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "CustomerNameCannotEmpty", "Customer Name Cannot Empty"), MsgBoxStyle.Exclamation)
            Return False
        End If
        If txtDispName.Text.Trim = "" Then txtDispName.Text = txtName.Text.Trim
        Return True
    End Function

    ''' <summary>
    ''' Writes the customer into the database of szConn: an IC or card number another customer of the
    ''' branch holds is refused with a message, id 0 becomes the branch's highest id plus one with its
    ''' debtor code (the TCommon 116 prefix and the id in five digits), and an id not yet there is
    ''' inserted. Returns the id, or Nothing when refused or failed.
    ''' </summary>
    Private Function SaveTo(ByVal szConn As String, ByVal nId As Integer) As Object
        Dim szSet As String = "cstName=@Name, cstDispName=@DispName, cstType=@Type, cstIC=@IC, cstCmpRegNo=@CmpRegNo, cstGSTNo=@GSTNo, cstMale=@Male, cstBirthday=@Birthday, " & _
                              "cstRace=@Race, cstCitizen=@Citizen, cstTel=@Tel, cstSMS=@SMS, cstEmail=@Email, cstCardNum=@CardNum, cstExpiredDate=@ExpiredDate, cstPriceGroup=@PriceGroup, " & _
                              "cstAddr1=@Addr1, cstAddr2=@Addr2, cstAddr3=@Addr3, cstAddr4=@Addr4, cstAddr5=@Addr5, cstAddr6=@Addr6, cstAddr7=@Addr7, cstMemo=@Memo, cstActive=@Active, " & _
                              "cstLastModifiedDate=GETDATE(), cstLastModifiedUser=@User"
        Dim szSQL As String = " DECLARE @Count int " & vbCrLf & _
            " SET @Count=(SELECT COUNT(*) FROM {0} WHERE cstid<>@id AND bchid=@bchid AND @IC<>N'' AND cstIC=@IC) " & vbCrLf & _
            " IF @Count>0 BEGIN SELECT @ICMsg RETURN END " & vbCrLf & _
            " SET @Count=(SELECT COUNT(*) FROM {0} WHERE cstid<>@id AND bchid=@bchid AND @CardNum<>N'' AND cstCardNum=@CardNum) " & vbCrLf & _
            " IF @Count>0 BEGIN SELECT @CardMsg RETURN END " & vbCrLf & _
            " BEGIN TRANSACTION " & vbCrLf & _
            " IF @id=0 SET @id=ISNULL((SELECT MAX(cstid) FROM {0} WHERE bchid=@bchid),0)+1 " & vbCrLf & _
            " IF NOT EXISTS(SELECT * FROM {0} WHERE cstid=@id AND bchid=@bchid) " & vbCrLf & _
            "  INSERT INTO {0}(cstid,cstDebtorCode,cstCreatedUser,cstDateCreated,cstRfidSerial,bchid) " & _
            "  VALUES(@id,ISNULL((SELECT comString FROM TCommon WHERE comid=116),N'')+RIGHT('00000'+CAST(@id AS varchar(5)),5),@User,GETDATE(),N'',@bchid) " & vbCrLf & _
            " UPDATE {0} SET {1} WHERE cstid=@id AND bchid=@bchid " & vbCrLf & _
            " COMMIT TRANSACTION " & vbCrLf & _
            " SELECT @id "
        Dim cmd As New SqlCommand(String.Format(szSQL, TableName, szSet))
        With cmd.Parameters
            .Add("@id", SqlDbType.Int).Value = nId
            .Add("@bchid", SqlDbType.Int).Value = If(_nBchid = 0, gnBchid, _nBchid)
            .AddWithValue("@ICMsg", mdTools.mdGetLangString("Global", "ICAlreadyInUse", "IC Already In Use"))
            .AddWithValue("@CardMsg", mdTools.mdGetLangString("Global", "CardNumAlreadyInUse", "Card Num Already In Use"))
            .AddWithValue("@Name", txtName.Text.Trim)
            .AddWithValue("@DispName", txtDispName.Text.Trim)
            .AddWithValue("@Type", If(cbCstType.SelectedIndex = 1, mdConst.enumTCstType.Company, mdConst.enumTCstType.Personal))
            .AddWithValue("@IC", txtIC.Text.Trim)
            .AddWithValue("@CmpRegNo", txtCmpRegNo.Text.Trim)
            .AddWithValue("@GSTNo", txtGSTNo.Text.Trim)
            .AddWithValue("@Male", cbGender.SelectedIndex = 1)
            .Add("@Birthday", SqlDbType.DateTime).Value = If(dpBirthday.Checked, CObj(dpBirthday.Value.Date), DBNull.Value)
            .AddWithValue("@Race", txtRace.Text.Trim)
            .AddWithValue("@Citizen", txtCitizen.Text.Trim)
            .AddWithValue("@Tel", txtTel.Text.Trim)
            .AddWithValue("@SMS", txtSMS.Text.Trim)
            .AddWithValue("@Email", txtEmail.Text.Trim)
            .AddWithValue("@CardNum", txtCardNum.Text.Trim)
            .Add("@ExpiredDate", SqlDbType.DateTime).Value = If(dpExpired.Checked, CObj(dpExpired.Value.Date), DBNull.Value)
            .AddWithValue("@PriceGroup", Math.Max(cbPriceGroup.SelectedIndex, 0))
            .AddWithValue("@Addr1", txtAddr1.Text.Trim)
            .AddWithValue("@Addr2", txtAddr2.Text.Trim)
            .AddWithValue("@Addr3", txtAddr3.Text.Trim)
            .AddWithValue("@Addr4", txtCity.Text.Trim)
            .AddWithValue("@Addr5", txtPostcode.Text.Trim)
            .AddWithValue("@Addr6", txtState.Text.Trim)
            .AddWithValue("@Addr7", txtCountry.Text.Trim)
            .AddWithValue("@Memo", txtMemo.Text.Trim)
            .AddWithValue("@Active", ckActive.Checked)
            .AddWithValue("@User", glUsrName)
        End With

        Dim dt As New DataTable
        mdUtil.mdWait(True)
        Try
            Using sqlConn As New SqlConnection(szConn), da As New SqlDataAdapter(cmd)
                cmd.Connection = sqlConn
                da.Fill(dt)
            End Using
        Catch ex As Exception
            clsCommon.LogException("ctrlCustInfo.Save.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        Finally
            mdUtil.mdWait(False)
        End Try
        If dt.Rows.Count = 0 Then Return Nothing
        If Not TypeOf dt.Rows(0)(0) Is Integer Then
            MsgBox(dt.Rows(0)(0), MsgBoxStyle.Exclamation)
            Return Nothing
        End If
        Return dt.Rows(0)(0)
    End Function

    Private Sub ClearVal()
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then ctl.Text = ""
        Next
        cbCstType.SelectedIndex = If(_nCstType = mdConst.enumTCstType.Company, 1, 0)
        cbGender.SelectedIndex = 0
        If cbPriceGroup.Items.Count > 0 Then cbPriceGroup.SelectedIndex = 0
        dpBirthday.Checked = False
        dpExpired.Checked = False
        ckActive.Checked = True
    End Sub

    ''' <summary>
    ''' Fields can be changed only while a customer is new or being modified.
    ''' </summary>
    Private Sub SetMode(ByVal nEditType As mdConst.enumEditType)
        _nEditType = nEditType
        Dim bEdit As Boolean = (nEditType <> mdConst.enumEditType.TypeView)
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then
                CType(ctl, TextBox).ReadOnly = Not bEdit OrElse ctl Is txtDebtorCode
            ElseIf Not TypeOf ctl Is Label Then
                ctl.Enabled = bEdit
            End If
        Next
    End Sub

    Private Shared Function GetStr(ByVal dr As DataRow, ByVal szCol As String) As String
        If Not dr.Table.Columns.Contains(szCol) OrElse IsDBNull(dr(szCol)) Then Return ""
        Return dr(szCol).ToString
    End Function

    Private Shared Sub SetDate(ByVal dp As DateTimePicker, ByVal dr As DataRow, ByVal szCol As String)
        dp.Checked = GetStr(dr, szCol) <> ""
        If dp.Checked Then dp.Value = CDate(dr(szCol))
    End Sub
End Class
