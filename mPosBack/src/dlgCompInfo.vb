' Edits the single company record in TCompany together with two TCommon rows: row 43 holds the key
' and startup type, and row 53 holds the registration code and module type. Load fills the form
' and remembers the branch id and SST number as loaded. Save checks the edits against those
' values, validates the registration code against the company name plus address, and writes the
' fields and both TCommon rows in one batch. If the branch id changed, it then moves the setup
' rows to the new id and writes the two images. The two image streams are shared by load, the add
' and delete buttons and save, so whatever they hold when OK is pressed is what gets stored.
Imports DevExpress.XtraReports.UI
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Management
Imports System.IO
Imports System.ComponentModel

Public Class dlgCompInfo

    ''' <summary>
    ''' Set only when TCompany has no rows at load, so Save inserts the company row instead of
    ''' updating it.
    ''' </summary>
    Private _bNew As Boolean = False

    ''' <summary>
    ''' Hold the image bytes as loaded or as produced by ResizeImage; Nothing means no image, and
    ''' SaveLogoPOS then writes NULL to the column.
    ''' </summary>
    Private _memStmLogoPOS As System.IO.MemoryStream = Nothing
    Private _memStmFooterImg As System.IO.MemoryStream = Nothing

    ''' <summary>
    ''' Holds the key in the form EncryptKeyCode gives it with False; Save converts a copy back with
    ''' True before writing it.
    ''' </summary>
    Private _szKey As String
    ''' <summary>
    ''' Empty means unregistered, which sends Save down the over-limit check path instead of
    ''' decoding.
    ''' </summary>
    Private _szReg As String
    ''' <summary>
    ''' Startup and module types as stored in TCommon; Save falls back to them whenever the
    ''' registration code does not supply its own.
    ''' </summary>
    Private _nStartupType As Integer
    Private _nModuleType As Integer

    ''' <summary>
    ''' Values as loaded, compared in Save to decide whether the branch-in-use check, the row move
    ''' and the open-order check apply.
    ''' </summary>
    Private _nPrevBchid As Integer
    Private _szPrevSSTNo As String = ""

    ''' <summary>
    ''' The dialog stays open when Save returns False, so the user can correct the input; only a
    ''' successful save closes it with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then
            Exit Sub
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the user named admin may edit the merchant and branch ids; the SST field is shown only
    ''' when the SST bit is set in gModuleType.
    ''' </summary>
    Private Sub dlgCompInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgCompInfo))
        DispDetail()

        If glUsrName.ToLower = "admin" Then
            txtMerchantId.ReadOnly = False
            txtBranchId.ReadOnly = False
        Else
            txtMerchantId.ReadOnly = True
            txtBranchId.ReadOnly = True
        End If

        txtEOrderMchtCode.ReadOnly = True
        txtSmsKeyCode.ReadOnly = True

        lbSSTRegNo.Visible = (gModuleType And enumModuleType.SST) <> 0
        txtSSTRegNo.Visible = (gModuleType And enumModuleType.SST) <> 0

    End Sub

    ''' <summary>
    ''' Reads three result sets in one round trip. When TCompany is empty it marks the record as new
    ''' and returns before the TCommon rows are read, so _szKey and _szReg stay unset. When a
    ''' company row exists, both TCommon rows must exist too, because Rows(0) is read without a
    ''' check.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim dt As DataTable
        Dim szSQL As String

        szSQL = " Select * from TCompany; "
        szSQL += " Select comString, comInt32 from TCommon where  comid=" & 43 & ";"
        szSQL += " Select comString, comInt32 from TCommon where  comid=" & 53 & ";"
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        dt = ds.Tables(0)

        If dt.Rows.Count = 0 Then
            _bNew = True
            Return False
        End If

        _szKey = ds.Tables(1).Rows(0)("comString")
        clsKeyCode.EncryptKeyCode(_szKey, False)

        _nStartupType = mdVal(ds.Tables(1).Rows(0)("comInt32"))

        _szReg = ds.Tables(2).Rows(0)("comString")
        _nModuleType = mdVal(ds.Tables(2).Rows(0)("comInt32"))

        dr = dt.Rows(0)
        txtName.Text = dr("cmpName")
        txtActualComName.Text = dr("cmpActComName")
        txtFullAddr.Text = dr("cmpFullAddr")

        ' Nullable columns fall back to empty text, while cmpName, cmpActComName and cmpFullAddr
        ' are assigned as read.
        txtBchCode.Text = IIf(IsDBNull(dr("cmpBchName")), "", dr("cmpBchName"))
        txtMerchantId.Text = IIf(IsDBNull(dr("cmpMchtId")), "", dr("cmpMchtId"))
        txtBranchId.Text = IIf(IsDBNull(dr("bchid")), "", dr("bchid"))
        txtCmpRegNo.Text = IIf(IsDBNull(dr("cmpRegNo")), "", dr("cmpRegNo"))
        txtSSTRegNo.Text = IIf(IsDBNull(dr("cmpSSTNo")), "", dr("cmpSSTNo"))
        txtEOrderMchtCode.Text = IIf(IsDBNull(dr("cmpEOrderMchtCode")), "", dr("cmpEOrderMchtCode"))
        txtSmsKeyCode.Text = IIf(IsDBNull(dr("cmpSmsKey")), "", dr("cmpSmsKey"))

        ' The bytes are kept in the field as well as shown, so Save writes them back unchanged
        ' when the user does not replace the image.
        If Not IsDBNull(dr("cmpLogoPOS")) Then
            _memStmLogoPOS = New MemoryStream
            _memStmLogoPOS.Write(CType(dr("cmpLogoPOS"), Byte()), 0, CType(dr("cmpLogoPOS"), Byte()).Length)
            pbLogoPOS.Image = Image.FromStream(_memStmLogoPOS)
        End If

        If Not IsDBNull(dr("cmpFooterImg")) Then
            _memStmFooterImg = New MemoryStream
            _memStmFooterImg.Write(CType(dr("cmpFooterImg"), Byte()), 0, CType(dr("cmpFooterImg"), Byte()).Length)
            pbFooterImg.Image = Image.FromStream(_memStmFooterImg)
        End If

        _nPrevBchid = IIf(IsDBNull(dr("bchid")), 0, dr("bchid"))
        _szPrevSSTNo = IIf(IsDBNull(dr("cmpSSTNo")), "", dr("cmpSSTNo"))

        Return True
    End Function

    ''' <summary>
    ''' Each check below shows a message and leaves with Exit Function, which returns the default
    ''' False and keeps the dialog open. Nothing is written until every check passes.
    ''' </summary>
    Private Function Save() As Boolean

        Dim szCmd As String = ""
        Dim szParam As String = ""
        Dim szField As String = ""
        Dim szValue As String = ""

        Dim ds As DataSet
        Dim szSQL As String
        Dim tos As Object

        Dim szKey As String
        Dim szReg As String
        Dim bSN As Boolean
        Dim nNo As Integer
        Dim nStoNo As Integer
        Dim nStaNo As Integer
        Dim nUserNo As Integer
        Dim dtExpire As DateTime = Nothing
        Dim startupTyp As enumStartUpType
        Dim nModuleType As Integer
        Dim szRegCmpName As String = ""
        Dim szECmpAddr As String
        Dim szECmpAddrDB As String

        Dim bValid As Boolean
        Dim bOk As Boolean = False

        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "UserNameCannotEmpty", "Company Name Cannot Empty"), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' Changing the branch id is refused while the old id still owns stock, menu or transaction
        ' rows. The counts are read for the old id only.
        If _nPrevBchid <> mdVal(txtBranchId.Text) Then

            szSQL = ""
            szSQL &= "SELECT Count(*) FROM TStoItmAcc WHERE bchid=" & _nPrevBchid & vbCrLf
            szSQL &= "SELECT Count(*) FROM TMnItem WHERE bchid=" & _nPrevBchid & vbCrLf
            szSQL &= "SELECT Count(*) FROM TStoTrans WHERE bchid=" & _nPrevBchid & vbCrLf
            ds = New DataSet()
            mdSQLFillData(szSQL, ds, Nothing)

            ' Up to three TStoItmAcc rows for the old branch are tolerated: the built-in EXTRA CHARGES,
            ' DISCOUNT and DELIVERY CHARGES items the update pass adds. Any TMnItem or TStoTrans row
            ' for it blocks the change.
            If mdVal(ds.Tables(0).AsEnumerable()(0)(0)) > 3 OrElse
                mdVal(ds.Tables(1).AsEnumerable()(0)(0)) > 0 OrElse
                mdVal(ds.Tables(2).AsEnumerable()(0)(0)) > 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "BranchIdInUsed", "Branch ID In Used. Cannot Change."), MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If

        ' With gbUseSST off, a changed SST number is refused while any TOdrHdr row has
        ' odrhdrFinish=0.
        If Not gbUseSST AndAlso _szPrevSSTNo <> txtSSTRegNo.Text.Trim Then
            szSQL = "SELECT Count(*) FROM TOdrHdr WHERE odrhdrFinish=0 " & vbCrLf
            tos = mdSQLTransEndRet(szSQL)
            If mdVal(tos) > 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "CannotChangeSSTRegNoTableOrderMustBeEmpty", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If

        szRegCmpName = ""
        ' The licence name comes from the lower-cased, trimmed name followed directly by the
        ' address, so editing either field changes the value compared with the registration code.
        szECmpAddr = txtName.Text.ToLower.Trim + txtFullAddr.Text.ToLower.Trim
        szRegCmpName = clsKeyCode.GetCompanyAddrLicenceName(szECmpAddr)

        szECmpAddrDB = ""
        Dim szSSTNo As String = ""
        Dim szECode As String = ""

        ' Unregistered path: it is refused when CheckTransRecordOverLimit reports True. Otherwise
        ' it keeps the stored types and takes the e-order code from its read-only box.
        If _szReg = "" Then
            If clsKeyCode.CheckTransRecordOverLimit Then
                MsgBox(mdTools.mdGetLangString("Global", "UnregistervVersionOverLimit", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
            nModuleType = _nModuleType
            startupTyp = _nStartupType
            szECode = txtEOrderMchtCode.Text.Trim

        Else
            ' Registered path: the code decodes into the ByRef locals. It must decode as valid,
            ' and its embedded name must equal the one just computed, so renaming or moving a
            ' registered company ends in RegisterError.
            bValid = clsKeyCode.Decrypt_mPosCode(_szReg, nNo, szECmpAddrDB, nStoNo, nStaNo, nUserNo, bSN, dtExpire, startupTyp, nModuleType, szSSTNo, szECode)

            If bValid = False Then
                MsgBox(mdTools.mdGetLangString("Global", "RegisterError", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If

            If szRegCmpName <> szECmpAddrDB Then
                MsgBox(mdTools.mdGetLangString("Global", "RegisterError", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If

            ' When nNo is 2, the decoded szSSTNo must match the actual company name, and the
            ' module and startup types taken from the code are kept.
            If nNo = 2 Then
                If szSSTNo.ToLower.Trim <> txtActualComName.Text.ToLower.Trim Then
                    MsgBox(mdTools.mdGetLangString("Global", "RegisterError", ""), MsgBoxStyle.Exclamation)
                    Exit Function
                End If
            End If

            ' For any other nNo, the decoded types are discarded in favour of the stored ones.
            If nNo <> 2 Then
                nModuleType = _nModuleType
                startupTyp = _nStartupType
            End If

        End If

        ' Works on local copies, so converting szKey for storage leaves the form's _szKey in its
        ' loaded form.
        szReg = _szReg
        szKey = _szKey
        clsKeyCode.EncryptKeyCode(szKey, True)

        ' The globals change before the write, so the SST test just below already uses the new
        ' module type.
        gModuleType = nModuleType
        gStartUpType = startupTyp

        szField = ""
        szValue = ""
        szParam = ""
        szCmd = ""
        mdUtil.mdWait(True)

        ' The company fields and both TCommon updates are gathered into one batch between begin
        ' and commit and sent in one call.
        szCmd &= " begin transaction " & vbCrLf
        mdDBUtil.mdDBInstString(szField, szValue, "cmpActComName", txtActualComName.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpName", txtName.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpMchtId", txtMerchantId.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpBchName", txtBchCode.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpFullAddr", txtFullAddr.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpRegNo", txtCmpRegNo.Text.Trim, szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpGSTNo", "", szParam, False)
        mdDBUtil.mdDBInstString(szField, szValue, "cmpEOrderMchtCode", szECode, szParam, False)
        ' The SST number is stored only when the module bit is set; otherwise the column is
        ' blanked.
        If (gModuleType And enumModuleType.SST) = 0 Then
            mdDBUtil.mdDBInstString(szField, szValue, "cmpSSTNo", "", szParam, False)
        Else
            mdDBUtil.mdDBInstString(szField, szValue, "cmpSSTNo", txtSSTRegNo.Text.Trim, szParam, False)
        End If
        mdDBUtil.mdDBInstString(szField, szValue, "bchid", mdUtil.mdVal(txtBranchId.Text.Trim), szParam, False)

        If _bNew Then
            mdSQLTransInsert(szCmd, "TCompany", szField, szValue)
        Else
            mdSQLTransSet(szCmd, "TCompany", szParam, "")
        End If

        ' Single quotes are doubled because the key and registration code are embedded in N'...'
        ' literals.
        szCmd &= " Update TCommon SET comInt32=" & startupTyp & ", comString=N'" & szKey.Replace("'", "''") & "' where  comid=" & 43 & ";"
        szCmd &= " Update TCommon SET comInt32=" & nModuleType & ", comString=N'" & szReg.Replace("'", "''") & "' where  comid=" & 53 & ";"

        szCmd &= " COMMIT TRANSACTION " & vbCrLf
        tos = mdSQLTransEndRet(szCmd)
        ' A new branch id takes the shop's setup rows with it, stamped as Manage DB's clear stamps them: its
        ' users then log in at a head office (9999, which logs in only its own), its payment types are offered and
        ' the POS finds the settings it reads by branch (TSyncCommon). Its CASH customer (id 1) comes too, so
        ' Customer Info numbers the branch's first customer 2.
        If _nPrevBchid <> mdVal(txtBranchId.Text) Then mdSqlComm.mdSQLFillParam(" UPDATE TUnit SET bchid=@p0 UPDATE TUser SET bchid=@p0 UPDATE TXmlSto SET bchid=@p0 UPDATE TTblPos SET bchid=@p0 UPDATE TRefVal SET bchid=@p0 UPDATE TPymType SET bchid=@p0 UPDATE TPntInfo SET bchid=@p0 UPDATE TLang SET bchid=@p0 UPDATE TKitchen SET bchid=@p0 UPDATE TCommon SET bchid=@p0 UPDATE TSyncCommon SET bchid=@p0 UPDATE TCst SET bchid=@p0 WHERE cstid=1 AND bchid=@p1 ", CInt(mdVal(txtBranchId.Text)), _nPrevBchid)

        ' The images are written after the commit, each through its own command and connection, so
        ' they fall outside the transaction.
        SaveLogoPOS(_memStmLogoPOS, True)
        SaveLogoPOS(_memStmFooterImg, False)
        clsCommon.GetSSTTax()
        bOk = True
        mdUtil.mdWait(False)

        Return bOk
    End Function

    ''' <summary>
    ''' If TCompany is empty, inserts a row holding only the chosen image column; otherwise updates
    ''' that column on every TCompany row. A Nothing stream writes NULL. The connection is opened
    ''' and closed inside the call.
    ''' </summary>
    Public Function SaveLogoPOS(memoryStreamOut As System.IO.MemoryStream, bIsComLogo As Boolean) As Boolean
        Dim sql_con As SqlConnection
        Dim command As SqlCommand
        Dim szCmd As String, szDbField As String
        szDbField = ""
        If bIsComLogo Then
            szDbField = "cmpLogoPOS"
        Else
            szDbField = "cmpFooterImg"
        End If
        szCmd = ""
        szCmd += " declare @Count int " & vbCrLf
        szCmd += " select @Count=(Select count(*) From TCompany)" & vbCrLf
        szCmd += " if @Count=0 BEGIN  " & vbCrLf
        szCmd += " INSERT INTO TCompany (" & szDbField & ") VALUES(@cmpLogoPOS)"
        szCmd += " END ELSE BEGIN " & vbCrLf
        szCmd += " UPDATE TCompany SET  " & szDbField & "=@cmpLogoPOS "
        szCmd += " END  " & vbCrLf

        sql_con = New SqlConnection(mdConst.mdGetSQLConnectString())
        command = New SqlCommand(szCmd, sql_con)

        If memoryStreamOut Is Nothing Then
            command.Parameters.Add("@cmpLogoPOS", SqlDbType.Image).Value = DBNull.Value
        Else
            command.Parameters.Add("@cmpLogoPOS", SqlDbType.Image).Value = memoryStreamOut.ToArray
        End If
        command.Connection.Open()
        command.ExecuteNonQuery()
        command.Connection.Close()

        Return True
    End Function

    ''' <summary>
    ''' Both add buttons share this handler; the sender picks the stream, the picture box and the
    ''' width box. Cancelling the file dialog leaves the current image, and the old stream is
    ''' disposed only after a file is chosen.
    ''' </summary>
    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click, btAddFtImg.Click
        Dim dlgOpenFile As New OpenFileDialog
        Dim tos As DialogResult
        Dim img As System.Drawing.Image
        dlgOpenFile.Multiselect = False
        tos = dlgOpenFile.ShowDialog(Me)
        If tos <> Windows.Forms.DialogResult.OK Then Exit Sub

        If sender.Equals(btAdd) Then
            If _memStmLogoPOS IsNot Nothing Then _memStmLogoPOS.Dispose()
            _memStmLogoPOS = New MemoryStream
            ResizeImage(dlgOpenFile.FileName, _memStmLogoPOS, mdVal(txtPicWidth.Text))
            img = Image.FromStream(_memStmLogoPOS)
            pbLogoPOS.Image = img
        Else
            If _memStmFooterImg IsNot Nothing Then _memStmFooterImg.Dispose()
            _memStmFooterImg = New MemoryStream
            ResizeImage(dlgOpenFile.FileName, _memStmFooterImg, mdVal(txtFtWidth.Text))
            img = Image.FromStream(_memStmFooterImg)
            pbFooterImg.Image = img
        End If

    End Sub

    ''' <summary>
    ''' The picture is always re-encoded as JPEG into the given stream, even when no scaling is
    ''' needed.
    ''' </summary>
    Sub ResizeImage(szFileRef As String, memoryStreamOut As System.IO.MemoryStream, nWidth As Integer)
        Dim bitMapIn As New Drawing.Bitmap(szFileRef)
        Dim oImg As Drawing.Bitmap
        Dim oGraphic As System.Drawing.Graphics
        Dim nNewHeight As Integer
        Dim nNewWidth As Integer
        Dim nTempSize As Integer
        Dim nRatio As Decimal

        ' nTempSize is the longer side; a square image takes its height, which then goes down the
        ' else branch below.
        If bitMapIn.Width > bitMapIn.Height Then
            nTempSize = bitMapIn.Width
        Else
            nTempSize = bitMapIn.Height
        End If

        If nWidth > 0 AndAlso nTempSize > nWidth Then
            ' nWidth caps the longer side, not only the width. For 800x400 with nWidth 200 the
            ' ratio is 4, giving 200x100. For 300x600 it is 3, giving 100x200. An nWidth of
            ' zero or less keeps the original size.
            nRatio = nTempSize / nWidth
            If bitMapIn.Width > bitMapIn.Height Then
                nNewWidth = nWidth
                ' The Decimal result is converted to Integer on assignment. For 333x1000 with
                ' nWidth 100 the ratio is 10, so the width 33.3 becomes 33.
                nNewHeight = bitMapIn.Height / nRatio
            Else
                nNewWidth = bitMapIn.Width / nRatio
                nNewHeight = nWidth
            End If
        Else
            nNewWidth = bitMapIn.Width
            nNewHeight = bitMapIn.Height
        End If

        oImg = New Drawing.Bitmap(nNewWidth, nNewHeight)
        oGraphic = System.Drawing.Graphics.FromImage(oImg)

        oGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        oGraphic.DrawImage(bitMapIn, New Rectangle(0, 0, nNewWidth, nNewHeight), New Rectangle(0, 0, bitMapIn.Width, bitMapIn.Height), GraphicsUnit.Pixel)
        oGraphic.Dispose()

        ' Disposing the source bitmap releases the file opened at the top, and the scaled copy has
        ' already been drawn into oImg.
        bitMapIn.Dispose()
        oImg.Save(memoryStreamOut, System.Drawing.Imaging.ImageFormat.Jpeg)
        oImg.Dispose()

    End Sub

    ''' <summary>
    ''' Both delete buttons share this handler. With no image loaded it does nothing; otherwise it
    ''' frees the picture and stream and sets the field to Nothing, so the next save writes NULL.
    ''' </summary>
    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click, btDelFtImg.Click
        If sender.Equals(btDel) Then
            If _memStmLogoPOS Is Nothing Then Exit Sub
            pbLogoPOS.Image.Dispose()
            pbLogoPOS.Image = Nothing
            _memStmLogoPOS.Dispose()
            _memStmLogoPOS = Nothing
        Else
            If _memStmFooterImg Is Nothing Then Exit Sub
            pbFooterImg.Image.Dispose()
            pbFooterImg.Image = Nothing
            _memStmFooterImg.Dispose()
            _memStmFooterImg = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Key and code can be edited only while no registration code exists. The returned values
    ''' replace the fields only on OK and reach the database only when Save runs.
    ''' </summary>
    Private Sub btRegCode_Click(sender As System.Object, e As System.EventArgs) Handles btRegCode.Click
        Dim dlg As New dlgRegKey
        Dim tos As DialogResult
        dlg.txtKey.Text = _szKey
        dlg.txtReg.Text = _szReg

        If _szReg <> "" Then
            dlg.txtKey.ReadOnly = True
            dlg.txtReg.ReadOnly = True
        End If

        tos = dlg.ShowDialog(Me)
        If tos <> Windows.Forms.DialogResult.OK Then Exit Sub

        _szKey = dlg.txtKey.Text
        _szReg = dlg.txtReg.Text
    End Sub

End Class
