' Edits the properties of the device in one cell of FormMain's 20 by 20 grid. The caller must set
' the public properties first, because Load uses them: the cell position, place and network codes,
' device type, current values and the OleDb connection string. Load fills the combo boxes from
' those properties, from FormMain's grid arrays and from the NODE_MST and NODE_LAYOUT tables. On
' OK, btnSave_Click runs the input check, the layout clash check and, if requested, master
' registration, in that order. Only then does it write the chosen values into FormMain's arrays at
' (RowNO, ColNO) and set DialogResult to OK.
Imports System.Text
Imports System.Data.OleDb

Public Class FormProp


#Region "プロパティ"
    ''' <summary>
    ''' Shared scratch DataSet holding the tables "_NODE_CD", "_NODE" and "_NODE_MST". Each query
    ''' removes its table before filling, so repeated runs do not append rows to old results.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' RowNO and ColNO are the cell indices into FormMain's two-dimensional arrays, converted from
    ''' String where they are used as indices.
    ''' </summary>
    Public Property RowNO As String
    Public Property ColNO As String
    Public Property PLC_CD As String
    Public Property NW_CD As String
    ''' <summary>
    ''' Device type code; Show_NODE labels codes 1 to 5, and code 5 (router) forces a fixed IP
    ''' address.
    ''' </summary>
    Public Property DIV As Integer
    Public Property ND_CD As String
    Public Property ND_NAME As String
    ''' <summary>
    ''' USE_FLG and EXISTS are assigned straight to SelectedIndex of two-item combos, so each must
    ''' be 0 or 1 or Load throws.
    ''' </summary>
    Public Property USE_FLG As Integer
    Public Property EXISTS As Integer
    Public Property PARENT_NO As String
    Public Property PARENT_NDCD As String
    ''' <summary>
    ''' Used as SelectedIndex of a combo holding 0 to 10, so it must lie in that range.
    ''' </summary>
    Public Property LAYER_NO As Integer
    Public Property IP_ADR As String
    ''' <summary>
    ''' 0 means the address is obtained automatically and anything else means fixed, matching the
    ''' dhcpyn values btnSave_Click writes back.
    ''' </summary>
    Public Property IP_TYPE As Integer
    ''' <summary>
    ''' Connection string used by every OleDb query and insert in this form.
    ''' </summary>
    Public Property ACCON As String
#End Region

#Region "FormLoad"
    Private Sub FormProp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'コンボボックス設定
        cmbSet_cmbUSEFLG()
        cmbSet_cmbEXISTS()
        ' The device-code combo must be filled before Show_NODE, which then overwrites its text
        ' with ND_CD.
        cmbSet_cmbNODE_CD()
        cmbSet_cmbLAYERNO()

        ' The parent list is read from FormMain's grid, not from the database.
        cmbSet_cmbPARENTNO()

        '項目初期表示
        Show_NODE()

        '表示の割当て
        txbPLC_CD.Text = PLC_CD
        txbNW_CD.Text = NW_CD

        'IPType（0:自動取得　1:固定アドレス）
        If IP_TYPE = 0 Then
            chkAUTOIP.Checked = True
        Else
            chkAUTOIP.Checked = False

            'IPアドレスの整合性チェック
            If System.Text.RegularExpressions.Regex.IsMatch(IP_ADR, _
                "^(?:(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.){3}(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)$") Then

                '文字列を「.」で分割し配列に格納
                Dim strList() As String = IP_ADR.Split("."c)

                txbIPadr1.Text = strList(0)
                txbIPadr2.Text = strList(1)
                txbIPadr3.Text = strList(2)
                txbIPadr4.Text = strList(3)

            Else
                txbIPadr1.Text = ""
                txbIPadr2.Text = ""
                txbIPadr3.Text = ""
                txbIPadr4.Text = ""
            End If
        End If
        ' Called directly because assigning Checked its current value raises no CheckedChanged
        ' event, and the text boxes' enabled state must still match the check box.
        chkAUTOIP_CheckedChanged(Nothing, Nothing)

        If ND_CD = "" Then
            Me.Text = "名称未設定のプロパティ"
        Else
            Me.Text = ND_CD & "のプロパティ"
        End If
    End Sub
#End Region

#Region "使用フラグコンボボックス設定"
    ''' <summary>
    ''' Items are added in ID order, so the index set from USE_FLG equals the item's Id.
    ''' </summary>
    Private Sub cmbSet_cmbUSEFLG()
        Dim comb01 As ClsComb = Nothing

        '未使用
        comb01 = New ClsComb(0, "未使用")
        cmbUSEFLG.Items.Add(comb01)

        '使用中
        comb01 = New ClsComb(1, "使用中")
        cmbUSEFLG.Items.Add(comb01)

        'コンボボックスのプロパティにセット
        cmbUSEFLG.DisplayMember = "NAME"    ' 表示名
        cmbUSEFLG.ValueMember = "ID"        'ValueMemberで設定した値をcombo.SelectedValueで取得する事が出来る

        cmbUSEFLG.SelectedIndex = USE_FLG

    End Sub
#End Region

#Region "存在フラグコンボボックス設定"
    Private Sub cmbSet_cmbEXISTS()
        Dim comb01 As ClsComb = Nothing

        '存在しない
        comb01 = New ClsComb(0, "存在しない")
        cmbEXISTS.Items.Add(comb01)

        '存在する
        comb01 = New ClsComb(1, "存在する")
        cmbEXISTS.Items.Add(comb01)

        'コンボボックスのプロパティにセット
        cmbEXISTS.DisplayMember = "NAME"    ' 表示名
        cmbEXISTS.ValueMember = "ID"        'ValueMemberで設定した値をcombo.SelectedValueで取得する事が出来る

        cmbEXISTS.SelectedIndex = EXISTS

    End Sub
#End Region

#Region "階層番号コンボボックス設定"
    Private Sub cmbSet_cmbLAYERNO()
        Dim comb01 As ClsComb = Nothing

        ' Item i holds the number i as both ID and name, so SelectedIndex equals the layer number.
        For i As Integer = 0 To 10 Step 1
            comb01 = New ClsComb(i, i)
            cmbLAYERID.Items.Add(comb01)
        Next

        'コンボボックスのプロパティにセット
        cmbLAYERID.DisplayMember = "NAME"    ' 表示名
        cmbLAYERID.ValueMember = "ID"        'ValueMemberで設定した値をcombo.SelectedValueで取得する事が出来る

        cmbLAYERID.SelectedIndex = LAYER_NO

    End Sub
#End Region

#Region "親機器コンボボックス設定"
    Private Sub cmbSet_cmbPARENTNO()
        Dim comb01 As ClsComb = Nothing

        'ネットワーク上の機器を取得
        For x As Integer = 0 To 19
            For y As Integer = 0 To 19
                ' Lists occupied cells with a positive node number and image ID and a non-empty
                ' code, excluding the division codes Show_NODE labels PC (1) and printer (3).
                If FormMain.nodeNO(x, y) > 0 AndAlso FormMain.imgID(x, y) > 0 AndAlso FormMain.div(x, y) <> 3 AndAlso FormMain.div(x, y) <> 1 AndAlso FormMain.nodeCD(x, y) <> "" Then

                    comb01 = New ClsComb(FormMain.nodeNO(x, y), FormMain.nodeCD(x, y))
                    cmbPARENTNO.Items.Add(comb01)

                End If
            Next
        Next

        ' With no candidates the combo is disabled and gets no blank entry, so the selection stays
        ' -1 and OK stores the cell's own node number as parent.
        If cmbPARENTNO.Items.Count = 0 Then
            cmbPARENTNO.Enabled = False
            Exit Sub
        End If

        'コンボボックスのプロパティにセット
        cmbPARENTNO.DisplayMember = "NAME"    ' 表示名
        cmbPARENTNO.ValueMember = "ID"        'ValueMemberで設定した値をcombo.SelectedValueで取得する事が出来る

        'Nullの場合の対応
        comb01 = New ClsComb("", "")
        cmbPARENTNO.Items.Add(comb01)

        For i As Integer = 0 To cmbPARENTNO.Items.Count - 1 Step 1
            Dim cles As ClsComb = CType(cmbPARENTNO.Items.Item(i), ClsComb)
            If cles.Id = PARENT_NO Then
                cmbPARENTNO.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "機器コード設定"
    Private Sub cmbSet_cmbNODE_CD()

        Dim comb01 As ClsComb = Nothing

        Dim sql As New StringBuilder

        sql.Append("SELECT  NM.NODE_CODE  ")
        sql.Append("       ,NM.DIVISION   ")
        sql.Append("       ,NL.PLACE_CODE ")
        sql.Append("       ,NL.NW_CODE    ")
        ' The left join keeps master nodes that have no layout row; their PLACE_CODE and NW_CODE
        ' come back as DBNull, and ToString turns those into "".
        sql.Append("  FROM  NODE_MST AS NM LEFT OUTER JOIN NODE_LAYOUT AS NL     ")
        sql.Append("    ON  NM.NODE_CODE = NL.NODE_CODE   ")
        sql.Append(" ORDER  BY NM.NODE_CODE  ")

        If ds.Tables.Contains("_NODE_CD") Then ds.Tables.Remove("_NODE_CD")

        Using OleDbCn As New OleDbConnection()
            Try
                OleDbCn.ConnectionString = ACCON
                Dim OleDbCmd As OleDbCommand = New OleDbCommand(sql.ToString, OleDbCn)
                Dim OleDbAdpt As OleDbDataAdapter = New OleDbDataAdapter(OleDbCmd)

                ' Fill opens and closes the connection itself, which is why no Open call precedes
                ' it.
                OleDbAdpt.Fill(ds, "_NODE_CD")

            Catch ex As Exception
                MessageBox.Show("機器コンボボックス設定中に異常終了しました。: " & vbCrLf & ex.Message, Me.Text & "コンボボックス設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End Try
        End Using

        ' With no master rows the combo stays empty and no display members or selection are set.
        If ds.Tables("_NODE_CD").Rows.Count = 0 Then
            Exit Sub
        Else
            '空白をコンボボックスに(NULLの場合の対応)
            comb01 = New ClsComb("", "")
            cmbNODE_CD.Items.Add(comb01)

            For Each dr As DataRow In ds.Tables("_NODE_CD").Rows
                ' The node already in this cell is always offered, whatever its type. Unplaced
                ' nodes, and nodes placed at this same place and network, are offered only when
                ' their DIVISION equals DIV. Nodes placed elsewhere are skipped.
                If dr("NODE_CODE").ToString = ND_CD Then

                    comb01 = New ClsComb(dr("NODE_CODE").ToString, dr("NODE_CODE").ToString)
                    cmbNODE_CD.Items.Add(comb01)

                    Continue For

                ElseIf dr("PLACE_CODE").ToString = "" AndAlso dr("NW_CODE").ToString = "" Then
                    '未配置機器
                ElseIf dr("PLACE_CODE").ToString <> PLC_CD OrElse dr("NW_CODE").ToString <> NW_CD Then

                    '同じ区画内ではない
                    Continue For

                End If

                '同じ機器種別の場合コンボボックスにセット
                If dr("DIVISION").ToString = DIV Then
                    comb01 = New ClsComb(dr("NODE_CODE").ToString, dr("NODE_CODE").ToString)
                    cmbNODE_CD.Items.Add(comb01)
                End If
            Next
        End If

        'コンボボックスのプロパティにセット
        cmbNODE_CD.DisplayMember = "NAME"    ' 表示名
        cmbNODE_CD.ValueMember = "ID"        'ValueMemberで設定した値をcombo.SelectedValueで取得する事が出来る

        ' Index 0 is the blank entry added above; Show_NODE later replaces the text with ND_CD.
        cmbNODE_CD.SelectedIndex = 0

    End Sub
#End Region

#Region "機器情報の表示"
    Private Sub Show_NODE()
        Select Case DIV
            Case 1
                txbDIVISION.Text = "PC"

            Case 2
                txbDIVISION.Text = "サーバー"

            Case 3
                txbDIVISION.Text = "プリンター"

            Case 4
                txbDIVISION.Text = "Wi-fiルーター"

            Case 5
                txbDIVISION.Text = "ルーター"
                ' For routers (code 5) the automatic-address box is cleared and locked, although
                ' Load's IP_TYPE branch runs afterwards and can still set it.
                chkAUTOIP.Checked = False
                chkAUTOIP.Enabled = False
        End Select

        '表示関連
        lbNODE_CD.Visible = True
        cmbNODE_CD.Visible = True

        ' Setting Text rather than an index also shows a code that is not among the items.
        cmbNODE_CD.Text = ND_CD

    End Sub
#End Region

#Region "OKボタンクリック時"
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        '入力チェック
        If INPUT_Check() = False Then
            Exit Sub
        End If


        '機器マスタ重複チェック
        If NODE_AC_Check() = False Then
            Exit Sub
        End If

        ' Case 0 means the code is unusable or the read failed, 1 that it is already in the master
        ' with this type, and 2 that it is absent and must be inserted first.
        If chkAddMST.Checked Then
            Select Case NODE_ExistsCheck()
                Case 0
                    Exit Sub

                Case 1
                    'pass

                Case 2
                    ' INSERT_NODE_MST shows its own error and returns False, and then the values
                    ' below are not written.
                    If INSERT_NODE_MST() = False Then
                        Exit Sub
                    End If

            End Select
        End If

        '結果のセット
        FormMain.nodeCD(RowNO, ColNO) = cmbNODE_CD.Text
        ' The name is set to the code as well, the same way INSERT_NODE_MST stores NODE_NAME.
        FormMain.nodeNAME(RowNO, ColNO) = cmbNODE_CD.Text

        FormMain.useFLG(RowNO, ColNO) = CType(cmbUSEFLG.Items.Item(cmbUSEFLG.SelectedIndex), ClsComb).Id

        FormMain.exists(RowNO, ColNO) = CType(cmbEXISTS.Items.Item(cmbEXISTS.SelectedIndex), ClsComb).Id

        '選択していない場合は自機器番号
        If cmbPARENTNO.SelectedIndex < 0 Then
            FormMain.parentNO(RowNO, ColNO) = FormMain.nodeNO(RowNO, ColNO)
        Else
            FormMain.parentNO(RowNO, ColNO) = CType(cmbPARENTNO.Items.Item(cmbPARENTNO.SelectedIndex), ClsComb).Id
        End If

        '選択していない場合は0
        If cmbLAYERID.SelectedIndex < 0 Then
            FormMain.layerID(RowNO, ColNO) = 0
        Else
            FormMain.layerID(RowNO, ColNO) = CType(cmbLAYERID.Items.Item(cmbLAYERID.SelectedIndex), ClsComb).Id

        End If


        'IPアドレス
        If chkAUTOIP.Checked = False Then


            ' With a fixed address and all four boxes empty, any earlier ipadr is left unchanged,
            ' but dhcpyn is still set to 1.
            If txbIPadr1.Text = "" AndAlso txbIPadr2.Text = "" AndAlso txbIPadr3.Text = "" AndAlso txbIPadr4.Text = "" Then
                'pass
            Else
                FormMain.ipadr(RowNO, ColNO) = txbIPadr1.Text & "." & txbIPadr2.Text & "." & txbIPadr3.Text & "." & txbIPadr4.Text
            End If

            FormMain.dhcpyn(RowNO, ColNO) = 1

        Else
            FormMain.ipadr(RowNO, ColNO) = ""
            FormMain.dhcpyn(RowNO, ColNO) = 0
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
#End Region

#Region "キャンセルボタンクリック時"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
#End Region

#Region "入力チェック"
    Private Function INPUT_Check() As Boolean

        Dim errMSG As String = ""

        'GMSTチェック
        Dim GMST_EXISTS As Integer
        GMST_EXISTS = 0
        ' Joining four empty boxes gives "...", which the fixed-address check below tests for.
        Dim ipad As String = txbIPadr1.Text & "." & txbIPadr2.Text & "." & txbIPadr3.Text & "." & txbIPadr4.Text

        '機器初期選択チェック
        If String.IsNullOrWhiteSpace(cmbNODE_CD.Text) Then errMSG &= "機器コードを選択してください。" & vbCrLf
        '機器コードに[ ' ]を使用できない
        If cmbNODE_CD.Text.Contains("'") Then errMSG &= "機器コードに[  ' ]を使用することはできません。" & vbCrLf
        '機器コードに[ ; ]を使用できない
        If cmbNODE_CD.Text.Contains(";") Then errMSG &= "機器コードに[  ; ]を使用することはできません。" & vbCrLf
        '機器コードに[ -- ]を使用できない
        If cmbNODE_CD.Text.Contains("--") Then errMSG &= "機器コードに[ -- ]を使用することはできません。" & vbCrLf

        'IPアドレスチェック
        If System.Text.RegularExpressions.Regex.IsMatch(ipad, _
            "^(?:(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.){3}(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)$") OrElse _
            (txbIPadr1.Text = "" AndAlso txbIPadr2.Text = "" AndAlso txbIPadr3.Text = "" AndAlso txbIPadr4.Text = "") Then
            'pass
        Else
            errMSG &= "IPアドレスの形式が不正です。" & vbCrLf
        End If
        If DIV = 5 AndAlso chkAUTOIP.Checked = True Then
            errMSG &= "ルーターのIPアドレスは自動取得できません。" & vbCrLf
        End If
        If chkAUTOIP.Checked = False AndAlso ipad = "..." Then
            errMSG &= "IPアドレスを入力してください。" & vbCrLf
        End If

        'ネットワーク上の機器と重複していないか
        For x As Integer = 0 To 19
            ' Counts the cells holding the chosen code. If the code is "SV01" at cell (2,3),
            ' editing (2,3) passes, because that cell already holds it, but editing (5,5) reports
            ' it as already placed.
            For y As Integer = 0 To 19
                If FormMain.nodeCD(x, y) = cmbNODE_CD.Text Then GMST_EXISTS += 1
            Next
        Next
        If GMST_EXISTS >= 1 AndAlso FormMain.nodeCD(RowNO, ColNO) <> cmbNODE_CD.Text Then errMSG &= cmbNODE_CD.Text & "は現在同じネットワークに配置されています。" & vbCrLf

        If errMSG <> "" Then
            MessageBox.Show(errMSG & "入力内容を確認してください。", "入力内容確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Exit Function returns the default False, which stops the OK click.
            Exit Function
        End If

        Return True

    End Function
#End Region

#Region "機器マスタ重複チェック"
    Private Function NODE_AC_Check() As Boolean
        If ds.Tables.Contains("_NODE") Then ds.Tables.Remove("_NODE")

        Dim bl As Boolean = True

        Dim CODE As String = ""

        CODE = cmbNODE_CD.Text

        Dim sql As New StringBuilder
        sql.Append("SELECT *  ")
        sql.Append("FROM NODE_LAYOUT ")
        ' OleDb binds "?" placeholders by position, so the parameter name passed below is not used
        ' for binding.
        sql.Append("WHERE NODE_CODE = ?")

        Using OleDbCn As New OleDbConnection()
            Try
                OleDbCn.ConnectionString = ACCON
                OleDbCn.Open()

                Dim OleDbCmd As OleDbCommand = New OleDbCommand(sql.ToString, OleDbCn)
                OleDbCmd.Parameters.AddWithValue("@NODE_CODE", CODE)
                Dim OleDbAdpt As OleDbDataAdapter = New OleDbDataAdapter(OleDbCmd)
                OleDbAdpt.Fill(ds, "_NODE")

            Catch ex As Exception
                MessageBox.Show("読み込みエラー: " & vbCrLf & ex.Message, Me.Text & "機器重複チェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try

        End Using

        If ds.Tables("_NODE").Rows.Count > 0 Then

            ' Only the first layout row is compared. A code laid out at a different place or
            ' network is rejected, while one at this same place and network passes.
            If ds.Tables("_NODE").Rows(0).Item("PLACE_CODE") <> PLC_CD OrElse ds.Tables("_NODE").Rows(0).Item("NW_CODE") <> NW_CD Then

                MessageBox.Show(CODE & "は別の場所で使用中のため、この場所では使用できません。", "機器重複チェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bl = False
            End If

        End If

        Return bl

    End Function
#End Region

#Region "機器マスタ存在チェック"
    ''' <summary>
    ''' Returns 0, 1 or 2, as listed below. More than one master row with the code leaves ReturnCode
    ''' at 0.
    ''' </summary>
    Private Function NODE_ExistsCheck() As Integer

        If ds.Tables.Contains("_NODE_MST") Then ds.Tables.Remove("_NODE_MST")

        '0 = 使用不可
        '1 = 保存済み（登録不要）
        '2 = 未登録
        Dim ReturnCode As Integer = 0

        'SQL文生成
        Dim sql As New StringBuilder
        sql.Append("SELECT *      ")
        sql.Append("FROM NODE_MST       ")
        sql.Append("WHERE NODE_CODE= ?")

        Using OleDbCn As New OleDbConnection()
            Try

                OleDbCn.ConnectionString = ACCON
                OleDbCn.Open()

                Dim OleDbCmd As OleDbCommand = New OleDbCommand(sql.ToString, OleDbCn)
                OleDbCmd.Parameters.AddWithValue("@NODE_CODE", cmbNODE_CD.Text)
                Dim OleDbAdpt As OleDbDataAdapter = New OleDbDataAdapter(OleDbCmd)
                OleDbAdpt.Fill(ds, "_NODE_MST")

            Catch ex As Exception
                ' A read error shows a message and returns 0, so the OK click then stops.
                MessageBox.Show("読み込みエラー: " & vbCrLf & ex.Message, Me.Text & "機器存在チェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End Try
        End Using

        If ds.Tables("_NODE_MST").Rows.Count = 1 Then
            '取得結果が1つの場合作業分岐を行う

            If ds.Tables("_NODE_MST").Rows(0).Item("DIVISION") <> DIV Then
                Dim strDIV As String = ""
                Select Case ds.Tables("_NODE_MST").Rows(0).Item("DIVISION")
                    Case 1
                        strDIV = "PC"
                    Case 2
                        strDIV = "サーバー"
                    Case 3
                        strDIV = "プリンター"
                    Case 4
                        strDIV = "Wi-fiルーター"
                    Case 5
                        strDIV = "ルーター"
                End Select

                MessageBox.Show(cmbNODE_CD.Text & " は " & strDIV & " としてマスタに保存済みなので、使用できません。", "機器存在チェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ReturnCode = 0
            ElseIf ds.Tables("_NODE_MST").Rows(0).Item("DIVISION") = DIV Then
                ReturnCode = 1
            End If
        ElseIf ds.Tables("_NODE_MST").Rows.Count = 0 Then
            ReturnCode = 2
        End If

        Return ReturnCode

    End Function
#End Region

    ''' <summary>
    ''' Inserts a master row for the chosen code, using the code as its name and DIV as its
    ''' division. Returns False after showing the error if the insert fails.
    ''' </summary>
    Private Function INSERT_NODE_MST() As Boolean
        'SQL文生成
        Dim sql As New StringBuilder
        sql.Append("INSERT   INTO   NODE_MST   ")
        sql.Append(" ( ")
        sql.Append("   DIVISION     ")
        sql.Append(" , NODE_CODE    ")
        sql.Append(" , NODE_NAME    ")
        sql.Append(" ) ")
        sql.Append("VALUES ")
        sql.Append("     ( ")
        sql.Append("  ?  ")
        sql.Append(" ,? ")
        sql.Append(" ,? ")
        sql.Append("     ) ")

        Using OleDbCn As New OleDbConnection()
            Try

                OleDbCn.ConnectionString = ACCON
                OleDbCn.Open()

                Dim OleDbCmd As OleDbCommand = New OleDbCommand(sql.ToString, OleDbCn)
                ' The parameters are added in the same order as the column list, because the
                ' placeholders are positional.
                OleDbCmd.Parameters.AddWithValue("@DIVISION", CStr(DIV))
                OleDbCmd.Parameters.AddWithValue("@NODE_CODE", cmbNODE_CD.Text)
                OleDbCmd.Parameters.AddWithValue("@NODE_NAME", cmbNODE_CD.Text)
                OleDbCmd.ExecuteNonQuery()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "マスタ保存エラー")
                Return False
            End Try
        End Using
        Return True
    End Function

#Region "自動取得チェック変更時イベント"
    Private Sub chkAUTOIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAUTOIP.CheckedChanged
        'IPアドレス自動取得ならエリア使用不可
        If chkAUTOIP.Checked = True Then
            txbIPadr1.Enabled = False
            txbIPadr2.Enabled = False
            txbIPadr3.Enabled = False
            txbIPadr4.Enabled = False
            txbIPadr1.Text = ""
            txbIPadr2.Text = ""
            txbIPadr3.Text = ""
            txbIPadr4.Text = ""
        Else
            txbIPadr1.Enabled = True
            txbIPadr2.Enabled = True
            txbIPadr3.Enabled = True
            txbIPadr4.Enabled = True
        End If
    End Sub
#End Region

#Region "入力フォーカス制御"
    Private Sub txbIPadr1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbIPadr1.TextChanged
        '3文字入力した場合、2箇所目にフォーカス
        If txbIPadr1.TextLength = 3 Then
            txbIPadr2.Focus()
        End If
    End Sub

    Private Sub txbIPadr2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbIPadr2.TextChanged
        '3文字入力した場合、3箇所目にフォーカス
        If txbIPadr2.TextLength = 3 Then
            txbIPadr3.Focus()
        End If
    End Sub

    Private Sub txbIPadr3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbIPadr3.TextChanged
        '3文字入力した場合、4箇所目にフォーカス
        If txbIPadr3.TextLength = 3 Then
            txbIPadr4.Focus()
        End If
    End Sub
#End Region

End Class
