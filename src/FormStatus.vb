' Shows a ping-status list for the devices held in FormMain's 20×20 shared arrays, and updates the
' colours of FormMain's matching picture boxes from the results. On load it builds a five-column
' grid with one row per occupied array cell. It also records the third octet of the machine's
' first IPv4 address in segment and the third octet of the first fixed-IP router in target. The
' ping buttons run ping through the command shell for one row or for all rows on the UI thread.
' The IP search runs on BackgroundWorker1: it sweeps hosts 1–254 of the router's segment with ping
' and nbtstat into nbret, then copies the found addresses into rows whose address is "自動取得".
Imports System.ComponentModel
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Class FormStatus

    '-------------------------------------------------------
    '                   MembersData 
    '-------------------------------------------------------
#Region "MembersDatas"
    'PLC/NW_CODE受渡用
    Private _PLC_CD As String
    Private _NW_CD As String

    'Formmainのstaticメンバを呼出し(1変数1配列)
    Public DIV_ST As String(,) = FormMain.div
    ''' <summary>
    ''' Like DIV_ST, these are indexed (0..19, 0..19), and the same (i, j) in each array describes
    ''' one device: code, number, name, address, and in IP_TYPE 1 for a fixed address (SET_DGV
    ''' treats any other value as "自動取得").
    ''' </summary>
    Public ND_CD_ST As String(,) = FormMain.nodeCD
    Public ND_NO_ST As Integer(,) = FormMain.nodeNO
    Public ND_NM_ST As String(,) = FormMain.nodeNAME
    Public IP_ADR_ST As String(,) = FormMain.ipadr
    Public IP_TYPE As Integer(,) = FormMain.dhcpyn


    'Nbtstat -aコマンドのレスポンス格納用リスト格納用
    Dim nbret As New ArrayList
    ''' <summary>
    ''' nbret receives one "name:address:○/×" entry per swept host in host order, and nodelist
    ''' receives the matching name alone; both are cleared at the start of each sweep.
    ''' </summary>
    Dim nodelist As New ArrayList

    'セグメントチェックに使用する変数の定義
    Dim hostname As String = Dns.GetHostName
    ''' <summary>
    ''' Resolved when the form instance is created, so it reflects the local addresses at that
    ''' moment, not at each search.
    ''' </summary>
    Dim adrList As IPAddress() = Dns.GetHostAddresses(hostname)
    ''' <summary>
    ''' Octets of the local IPv4 address. Element 0 and 1 are reused with target to build the sweep
    ''' prefix.
    ''' </summary>
    Dim ipcv As String()
    Dim segment As String
    ''' <summary>
    ''' SegmentCheck overwrites this with "" or a router's third octet. btnSerchIP_Click refuses to
    ''' search while it is "".
    ''' </summary>
    Dim target As String = "1"


    ''' <summary>
    ''' Row index from the last double-click, or -1 when the header or the blank area was hit.
    ''' </summary>
    Dim selectedRow As Integer
#End Region
    '-------------------------------------------------------
    '                     パブリック変数
    '-------------------------------------------------------
#Region "PublicMembers"
    Public Property PLC_CD() As String
        Get
            Return _PLC_CD
        End Get
        Set(ByVal value As String)
            _PLC_CD = value
        End Set
    End Property
    Public Property NW_CD() As String
        Get
            Return _NW_CD
        End Get
        Set(ByVal value As String)
            _NW_CD = value
        End Set
    End Property
#End Region
    '-------------------------------------------------------
    '              Form起動時                    
    '-------------------------------------------------------
#Region "OnLoad"
    ''' <summary>
    ''' Order matters here: ipcv must be filled before DoWork and ProgressChanged build the sweep
    ''' prefix. InitializeGrid must build the columns before SET_DGV adds rows.
    ''' </summary>
    Private Sub FormStatus_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ipadd As System.Net.IPAddress = Nothing
        ' Takes the first InterNetwork (IPv4) address. IPv6 addresses are passed over.
        For Each ip As System.Net.IPAddress In adrList
            If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                ipadd = ip
                Exit For
            End If
        Next

        'セグメントチェックメソッドの実行
        SegmentCheck()

        '------IPアドレスをスプリットしているよう？-------------------------------------
        ipcv = Split(ipadd.ToString(), ".", -1)

        segment = ipcv(2)
        '----------------------------------------------------------------------------

        txbPLC_CD.Text = PLC_CD
        txbNW_CD.Text = NW_CD

        Label1.Text = ""
        Label2.Text = ""
        ProgressBar1.Visible = False
        InitializeGrid(Me.Width, dgvPINGSTATUS)
        SET_DGV()
    End Sub
#End Region
    '-------------------------------------------------------
    '           徘徊
    '-------------------------------------------------------
#Region "SegmentSerch"
    ''' <summary>
    ''' Scans the arrays row-major for the first device with DIV_ST 5 (labelled "ルーター" in SET_DGV)
    ''' that has IP_TYPE other than 0 and a non-empty address. It sets target to that address's
    ''' third octet and returns whether it equals segment. If no such device exists, target stays ""
    ''' and the result is False.
    ''' </summary>
    Private Function SegmentCheck() As Boolean
        Dim ret As Boolean = False
        ' Clearing target first means a form with no qualifying router leaves target empty rather
        ' than at its initial "1".
        target = ""
        'IPアドレスを自動取得に設定の機器以外のIPアドレスを基に存在するセグメントをスプリット
        Dim seg() As String    'IPアドレススプリット用変数
        For i = 0 To 19
            For j = 0 To 19

                If DIV_ST(i, j) = 5 Then
                    If IP_TYPE(i, j) = 0 Then
                        Continue For
                    End If
                    If Not IP_ADR_ST(i, j) = "" Then
                        '機器セグメントを取得
                        seg = Split(IP_ADR_ST(i, j), ".")

                        If segment = seg(2) Then
                            target = seg(2)
                            Return True
                        Else
                            target = seg(2)
                            Return False
                        End If
                    End If

                End If
            Next
        Next
        Return ret

    End Function
#End Region
    '-------------------------------------------------------
    '               DataGridView初期値設定
    '-------------------------------------------------------
#Region "Initialize dgvPINGSTATUS"


    ''' <summary>
    ''' Widths 38+100+100+150+50 give 438, so the grid is 463 wide. For a 600-wide form, Left =
    ''' Int(137 / 2) = 68.
    ''' </summary>
    Private Sub InitializeGrid(ByVal formWidth As Integer, ByRef dgvRef As DataGridView)
        Dim i As Integer '各列の幅
        Dim j, k, w As Integer
        Dim TotalW As Integer = 0
        j = 0
        dgvRef.BackgroundColor = Color.DimGray
        dgvRef.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        '列をクリアする
        If dgvRef.ColumnCount > 0 Then
            ' Clearing before adding keeps repeated calls from duplicating the five columns, whose
            ' names later code reads by key.
            dgvRef.Columns.Clear()
        End If
        '列を追加する
        dgvRef.Columns.Add("NO", "No.") 'インデックス0. 
        dgvRef.Columns.Add("NODE_CD", "機器名")
        dgvRef.Columns.Add("DIVISION", "分類")
        dgvRef.Columns.Add("IP_ADR", "IPアドレス")
        dgvRef.Columns.Add("STATUS", "通信")
        'フォント設定
        dgvRef.Font = New Font("", 10)
        'データグリッドビューのオプション設定
        For k = 0 To dgvRef.ColumnCount - 1
            dgvRef.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvRef.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvRef.Columns(k).ReadOnly = True
        Next
        dgvRef.AllowUserToAddRows = False
        dgvRef.RowHeadersVisible = False
        dgvRef.AllowUserToResizeColumns = False
        dgvRef.AllowUserToResizeRows = False
        dgvRef.MultiSelect = False
        dgvRef.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvRef.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvRef.AutoGenerateColumns = False '追加

        '各列の幅を設定する
        dgvRef.Columns(0).Width = 38 'DataGridViewでは、列インデックスは0からはじまる
        dgvRef.Columns(1).Width = 100
        dgvRef.Columns(2).Width = 100
        dgvRef.Columns(3).Width = 150
        dgvRef.Columns(4).Width = 50
        '各列幅を取得する →　各列の幅を設定した後に取得する
        For w = 0 To dgvRef.ColumnCount - 1
            TotalW = TotalW + dgvRef.Columns(w).Width
        Next
        ' The extra 25 leaves room for the vertical scrollbar so the five columns fit without a
        ' horizontal one.
        dgvRef.Width = TotalW + 25
        dgvRef.Left = Int((formWidth - dgvRef.Width) / 2)

        'ヘッダーの高さを変える
        dgvRef.ColumnHeadersHeight = 24

        'データグリッドビューの行の追加
        dgvRef.Rows.Add()

        '行を選択するときの選択色を設定する
        dgvRef.RowsDefaultCellStyle.SelectionBackColor = Color.SkyBlue
        dgvRef.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' The temporary row added above gives the real row height. Fifteen rows plus 5 plus the
        ' 24-pixel header sets the visible height, e.g. 15×22+5+24 = 359. SET_DGV clears this
        ' temporary row.
        i = 0
        For j = 0 To 14
            i = i + dgvRef.Rows(0).Height
        Next
        i = i + 5 '行の境界線の幅
        dgvRef.Height = i + dgvRef.ColumnHeadersHeight

    End Sub
#End Region
    '-------------------------------------------------------
    '           DataGrid追加Method
    '-------------------------------------------------------
#Region "Add&Set Row"

    '通信状態の一覧表に機器情報を格納するプロシージャ
    Private Sub SET_DGV()
        Dim Row As DataGridViewRow
        ' Clearing makes SET_DGV safe to call again. SETNODEANDIP relies on this to reset every
        ' address and status before applying search results.
        dgvPINGSTATUS.Rows.Clear()
        For i = 0 To 19
            For j = 0 To 19


                ' A DIV_ST of 0 marks an empty cell. Every other value gets a row, but only 1–5
                ' get a category label.
                If DIV_ST(i, j) = 0 Then
                    Continue For
                End If
                Row = New DataGridViewRow
                Row.CreateCells(dgvPINGSTATUS)
                Row.Cells(0).Value = ND_NO_ST(i, j)
                Row.Cells(1).Value = ND_CD_ST(i, j)
                Select Case DIV_ST(i, j)
                    Case 1
                        Row.Cells(2).Value = "PC"
                    Case 2
                        Row.Cells(2).Value = "サーバー"
                    Case 3
                        Row.Cells(2).Value = "プリンター"
                    Case 4
                        Row.Cells(2).Value = "wi-fiルーター"
                    Case 5
                        Row.Cells(2).Value = "ルーター"
                End Select

                '-------外部接続対応で追加分-----------------
                If IP_TYPE(i, j) = 1 Then
                    Row.Cells(3).Value = IP_ADR_ST(i, j)
                Else
                    ' Rows marked "自動取得" are skipped by Set_dgvSTATUS and are the ones
                    ' SETNODEANDIP later fills from the sweep.
                    Row.Cells(3).Value = "自動取得"
                End If
                Row.Cells(4).Value = ""
                dgvPINGSTATUS.Rows.Add(Row)
            Next
        Next
        ' The NO cells hold Integers from ND_NO_ST, so rows are ordered numerically by device
        ' number, not by array position.
        dgvPINGSTATUS.Sort(dgvPINGSTATUS.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
#End Region
    '-------------------------------------------------------
    '                   通信確認(一括)
    '-------------------------------------------------------
#Region "GetPing"

    ''' <summary>
    ''' Pings every row in turn on the UI thread, so the form is blocked until the last ping
    ''' returns. The busy check keeps this from overlapping a background sweep.
    ''' </summary>
    Private Sub btnGETPING_Click(sender As Object, e As EventArgs) Handles btnGETPING.Click
        If BackgroundWorker1.IsBusy Then
            Return
        End If
        If NetConCheck() = False Then
            MessageBox.Show("ネットワークに接続されていません。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        For i = 0 To dgvPINGSTATUS.Rows.Count - 1
            Set_dgvSTATUS(i)
        Next
        ' Picture box colours are refreshed from the whole grid after every row has a status.
        Call Set_FormMain_BG()
        MessageBox.Show("通信状態を更新しました。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region
    '-------------------------------------------------------
    '                   通信確認(単一)
    '-------------------------------------------------------
#Region "dgvDoubleClick"
    Private Sub dgvPINGSTATUS_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPINGSTATUS.CellDoubleClick
        ' RowIndex is -1 for the header. MouseDoubleClick stores the row under the pointer again.
        selectedRow = e.RowIndex
    End Sub

    ''' <summary>
    ''' HitTest is used because a double-click on blank grid space raises no cell event. Only a hit
    ''' on a real row reaches the ping.
    ''' </summary>
    Private Sub dgvPINGSTATUS_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles dgvPINGSTATUS.MouseDoubleClick
        ' The row under the pointer: -1 for the header and for the blank area below the rows.
        selectedRow = dgvPINGSTATUS.HitTest(e.X, e.Y).RowIndex
        If selectedRow = -1 Then
            Exit Sub
        End If
        If BackgroundWorker1.IsBusy Then
            Return
        End If

        If NetConCheck() = False Then
            MessageBox.Show("ネットワークに接続されていません。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Only a row holding an actual address jumps to Step. "自動取得", "不明" and "" all fall through
        ' to the unknown-address message.
        If dgvPINGSTATUS.Rows(selectedRow).Cells("IP_ADR").Value = "自動取得" OrElse dgvPINGSTATUS.Rows(selectedRow).Cells("IP_ADR").Value = "不明" Then
        Else
            If dgvPINGSTATUS.Rows(selectedRow).Cells("IP_ADR").Value = "" Then
            Else
                GoTo [Step]
            End If
        End If

        ' Without a device code, the message cannot name the device, so a generic wording is
        ' shown.
        If dgvPINGSTATUS.Rows(selectedRow).Cells("NODE_CD").Value = "" Then
            MessageBox.Show("選択中の機器はIPアドレスが不明です。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(dgvPINGSTATUS.Rows(selectedRow).Cells("NODE_CD").Value & "はIPアドレスが不明です。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Exit Sub

[Step]:
        ' Only the chosen row is pinged, but Set_FormMain_BG still recolours picture boxes from
        ' every row's current status.
        Set_dgvSTATUS(selectedRow)
        Call Set_FormMain_BG()
        MessageBox.Show("通信状態を更新しました。", "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' Writes "○" or "×" into STATUS for row tg. Rows whose address is empty, "不明" or "自動取得" keep
    ''' their current status.
    ''' </summary>
    Private Sub Set_dgvSTATUS(ByVal tg As Integer)
        Dim g As String
        g = dgvPINGSTATUS.Rows(tg).Cells("IP_ADR").Value
        If g = "" OrElse g = "不明" Then
            Exit Sub
        End If
        If g = "自動取得" Then
            Exit Sub
        End If
        dgvPINGSTATUS.Rows(tg).Cells("STATUS").Value = Cmd_PING(g)
        ' Repaints at once, so during the all-rows loop each result appears as it arrives even
        ' though the UI thread is busy.
        dgvPINGSTATUS.Update()
    End Sub

    ''' <summary>
    ''' Colouring rule per row: white when the status is "○" or empty, or when it is "×" and the
    ''' address is "不明". Red when it is "×" with a known address. Every array cell whose ND_NO_ST
    ''' equals the row's NO is coloured, so duplicate numbers are all painted.
    ''' </summary>
    Private Sub Set_FormMain_BG()
        Dim stts As String = ""
        Dim bn As String = ""
        For i = 0 To dgvPINGSTATUS.Rows.Count - 1
            stts = dgvPINGSTATUS.Rows(i).Cells("STATUS").Value
            '通信状態が初期値いずれかの場合
            If stts = "○" OrElse stts = "" Then
            Else
                'wifiの場合
                If dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = "不明" Then
                Else
                    ' Reached only for a non-empty, non-"○" status with a known address, so these
                    ' rows skip the white pass.
                    GoTo SKIPWIFI
                End If
            End If
            For j = 0 To 19
                For k = 0 To 19
                    'ノード番号に一致する番号が存在する場合
                    If ND_NO_ST(j, k) = dgvPINGSTATUS.Rows(i).Cells("NO").Value Then
                        'メンバ配列(フォーム変数)から該当するPictureBoxのアドレスを取得
                        With FormMain.MyPictureBoxes(j, k)
                            .BackColor = Color.White
                        End With
                    End If
                Next
            Next
            ' Skips the red branch, because a row coloured white must not fall through to
            ' SKIPWIFI.
            Continue For

SKIPWIFI:

            ' Any status other than "×" that reaches here leaves the picture boxes unchanged.
            If stts = "×" Then
                For j = 0 To 19
                    For k = 0 To 19
                        If ND_NO_ST(j, k) = dgvPINGSTATUS.Rows(i).Cells("NO").Value Then

                            With FormMain.MyPictureBoxes(j, k)
                                .BackColor = Color.Red
                            End With
                        End If
                    Next
                Next
            End If
            '-----------------------------------------------------

        Next
    End Sub

    '通信確認を実行するプロシージャ
    Private Function Cmd_PING(ByVal ipadr As String) As String
        Dim ret As String = ""
        Dim rt As String = ""
        Dim rtcount As Integer = 0
        Dim cmd As String = ""
        Dim parsedIp As IPAddress = Nothing
        ' Text that does not parse as an IP address is reported as "×" without starting a process.
        If Not IPAddress.TryParse(ipadr, parsedIp) Then
            Return "×"
        End If
        ' One echo (-n 1) with a 16-byte payload (-l 16), TTL 8 (-i 8) and a 500 ms timeout (-w
        ' 500) keeps each attempt short. This matters because the sweep runs this up to 254 times.
        cmd = "ping -n 1 -l 16 -i 8 -w 500 " & ipadr
        rt = fncRunCmd(cmd)
        ' Success is recognised only by this exact summary text in the output. Any other output,
        ' including "×" from a failed fncRunCmd, counts as no reply.
        If rt.Contains("送信 = 1、受信 = 1、損失 = 0 (0% の損失)") Then
            ret = "○"
        Else
            ' After a failed first attempt, up to two retries run and stop at the first success. A
            ' host is "×" only after three failures, for a worst case of about three timeouts per
            ' host.
            For i = 0 To 1
                If rtcount = 1 Then
                    Exit For
                End If
                rt = fncRunCmd(cmd)
                If rt.Contains("送信 = 1、受信 = 1、損失 = 0 (0% の損失)") Then
                    rtcount = rtcount + 1
                End If
            Next
            If rtcount = 1 Then
                ret = "○"
            Else
                ret = "×"
            End If
        End If
        Return ret
    End Function
#End Region
    '-------------------------------------------------------
    '                   IP取得(Method)
    '-------------------------------------------------------
#Region "GetIP"


    ''' <summary>
    ''' Returns the NetBIOS name nbtstat reports for ip, or "不明" when the address does not parse or
    ''' the filtered output is empty.
    ''' </summary>
    Private Function Cmd_Nbtstat(ByVal ip As String) As String
        Dim nbt() As String
        Dim strret As String = ""
        Dim nbcmd As String = ""
        Dim parsedIp As IPAddress = Nothing
        If Not IPAddress.TryParse(ip, parsedIp) Then
            Return "不明"
        End If
        ' The command goes through the shell, so the pipe to find works. Only the unique <00>
        ' name-record lines are kept.
        nbcmd = "nbtstat -a " & ip & " | find " & """" & "<00>  一意" & """"
        strret = fncRunCmd(nbcmd)
        If strret = "" Then
            strret = "不明"
        Else
            ' Keeps the text before the first marker, trimmed of spaces. A line like "    PC01
            ' <00>  一意 ..." gives "PC01". When several lines match, the first one wins.
            nbt = Split(strret, "<00>  一意")
            strret = nbt(0).Trim(" ")
        End If
        Return (strret)
    End Function


    'IP取得用Method
    Private Sub SETNODEANDIP()
        ' Entry i of these arrays holds the result for host number i+1 of the sweep.
        Dim cvNODE() As String
        Dim nodetemp() As String
        Dim iptemp() As String
        Dim mactemp() As String

        ReDim nodetemp(253)
        ReDim iptemp(253)
        ReDim mactemp(253)
        ' Rebuilding first restores every row's configured address, so earlier "不明" values and
        ' statuses are discarded before new results are applied.
        Call SET_DGV()
        'Nbstatコマンドの応答を分割
        For i = 0 To 253
            ' Each entry has the form "name:address:mark". This loop expects nbret to hold all 254
            ' entries of a completed sweep.
            cvNODE = Split(nbret(i), ":")
            nodetemp(i) = cvNODE(0)
            iptemp(i) = cvNODE(1)
            mactemp(i) = cvNODE(2)
        Next
        For i = 0 To dgvPINGSTATUS.Rows.Count - 1
            For j = 0 To nodetemp.Length - 1
                Dim a As Integer = 0
                ' Rows with a fixed address, or already filled, leave the inner loop at once and
                ' keep their value.
                If Not dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = "自動取得" Then
                    Exit For
                Else

                    ' A substring match, so a device code contained in a longer NetBIOS name also
                    ' matches. The first matching host wins.
                    If nodetemp(j).ToString.Contains(dgvPINGSTATUS.Rows(i).Cells("NODE_CD").Value) Then
                        dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = iptemp(j)
                        a = 1
                    End If
                End If
                If a = 1 Then
                    Exit For
                End If
                ' Only after the last entry (index 253) fails to match is the row marked "不明" with
                ' a blank status.
                If j = 253 Then
                    If a = 0 Then
                        dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = "不明"
                        dgvPINGSTATUS.Rows(i).Cells("STATUS").Value = ""
                        Exit For
                    End If
                End If
            Next

        Next
    End Sub
#End Region

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' True when the framework reports any usable network connection. It says nothing about whether
    ''' a given host is reachable.
    ''' </summary>
    Private Function NetConCheck() As Boolean
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            Return True
        Else
            Return False
        End If
    End Function
    '-------------------------------------------------------
    '                   コマンド実行用method
    '-------------------------------------------------------
#Region "CMD"
    ''' <summary>
    ''' Runs strCommand through the ComSpec shell with /c and returns its standard output as one
    ''' string. On any exception it shows a message and returns "×", which callers treat as a failed
    ''' result.
    ''' </summary>
    Private Function fncRunCmd(ByRef strCommand As String) As String
        Dim objPrc As New System.Diagnostics.Process
        Dim strArguments As String
        Dim strResult As String = ""

        Try
            '出力を読み取れるようにする
            objPrc.StartInfo.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
            ' Output redirection requires UseShellExecute False.
            objPrc.StartInfo.UseShellExecute = False
            objPrc.StartInfo.RedirectStandardOutput = True
            objPrc.StartInfo.RedirectStandardInput = False
            objPrc.StartInfo.CreateNoWindow = True
            objPrc.StartInfo.Verb = "runas"

            '/cオプションで実行後コマンドプロンプトを閉じる:/k：実行後コマンドプロンプトを閉じない
            strArguments = "/c " & strCommand & " "
            objPrc.StartInfo.Arguments = strArguments

            ' Reading all output before WaitForExit keeps the child from blocking on a full output
            ' pipe while this thread waits for it to end.
            objPrc.Start()
            '結果を読み取る
            strResult = objPrc.StandardOutput.ReadToEnd()

            objPrc.WaitForExit()
            objPrc.Close()
        Catch ex As Exception
            MessageBox.Show("コマンド実行中に異常終了しました。:" & vbCrLf & ex.Message, "コマンド実行", MessageBoxButtons.OK, MessageBoxIcon.Information)
            fncRunCmd = "×"
            Exit Function
        End Try
        fncRunCmd = strResult
    End Function
#End Region

    ''' <summary>
    ''' Before starting a sweep, checks for three things: a worker that is not busy, at least one
    ''' row still needing an address, and a known router segment in target.
    ''' </summary>
    Private Sub btnSerchIP_Click(sender As Object, e As EventArgs) Handles btnSerchIP.Click

        If BackgroundWorker1.IsBusy = True Then
            Exit Sub
        End If
        '対象がいない場合は処理を実行しない
        Dim onodecount As Integer = 0
        ' Rows already marked "不明" count too, so a repeated search can retry devices that were not
        ' found before.
        For i = 0 To dgvPINGSTATUS.Rows.Count - 1
            If dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = "自動取得" OrElse dgvPINGSTATUS.Rows(i).Cells("IP_ADR").Value = "不明" Then
                onodecount = onodecount + 1
            End If
        Next
        If onodecount = 0 Then
            MessageBox.Show("IPアドレスが自動取得に設定されている機器が存在しないため、" & vbCrLf & "IPアドレスを取得できません。", "IPアドレス取得", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        'セグメント不一致の場合はIP不明を返却
        If target = "" Then
            MessageBox.Show("IPアドレス設定済のルーターが存在しないため、" & vbCrLf & "IPアドレスを取得できません。", "IPアドレス取得", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If NetConCheck() = False Then
            MessageBox.Show("ネットワークに接続されていないため、" & vbCrLf & "IPアドレスを取得できません。", "IPアドレス取得", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If


        '-------------------------
        'ネットワーク情報取得開始
        btnSerchIP.Enabled = False
        ' The search button is swapped for the cancel button. Close and ping are disabled so
        ' nothing else uses the grid or closes the form mid-sweep.
        btnSerchIP.Visible = False
        btnSerchCancel.Enabled = True
        btnSerchCancel.Visible = True

        btnClose.Enabled = False
        btnGETPING.Enabled = False

        '-------------------------------------
        Label1.Visible = True
        Label2.Visible = True
        ' The range 0..254 matches the host numbers DoWork reports, so each host advances the bar
        ' by one.
        ProgressBar1.Maximum = 254 '増分の最大値を設定
        ProgressBar1.Minimum = 0 '増分の最小値を設定
        ProgressBar1.Value = 0 '初期値は0%

        ProgressBar1.Visible = True
        'プログレスの経過を報告するように設定する
        BackgroundWorker1.WorkerReportsProgress = True
        '非同期で実行開始
        BackgroundWorker1.RunWorkerAsync(254)
        ' The argument 254 becomes count in DoWork, the highest host number swept.
        Me.Cursor = Cursors.WaitCursor

    End Sub

    Private Sub btnSerchCancel_Click(sender As Object, e As EventArgs) Handles btnSerchCancel.Click
        'キャンセル中は無効にする
        btnSerchCancel.Enabled = False

        ' CancelAsync only sets CancellationPending. DoWork sees it before the next host, so the
        ' current ping and nbtstat still finish first.
        BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim bw As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Runs off the UI thread and touches only ipcv, target, nbret and nodelist. Progress
        ' reaches the UI through ReportProgress.
        Dim count As Integer = CType(e.Argument, Integer)
        Dim target_segment As String
        Dim pingtext As String = ""
        Dim nbtstatstr As String
        nbtstatstr = ""
        target_segment = ipcv(0) & "." & ipcv(1) & "." & target & "."
        Dim nbtext As String = ""

        '対象ネットワークにpingを打つ
        nbret.Clear()
        ' nbret and nodelist grow in lockstep with host numbers, so index i-1 of either list
        ' always belongs to host i.
        nodelist.Clear()
        For i As Integer = 1 To count
            '中止の指示がないか確認

            If bw.CancellationPending = True Then
                'キャンセルされた時の処理
                '例外を発生しないようにする
                e.Cancel = True
                ' Setting e.Cancel makes RunWorkerCompleted take its cancelled branch, so
                ' SETNODEANDIP does not run on a partial nbret.
                Exit Sub
            Else
                pingtext = Cmd_PING(target_segment & i)
                ' nbtstat is run only for hosts that answered ping. Silent hosts are recorded as
                ' "応答無し" with mark "×".
                If pingtext.Contains("○") Then
                    nbtstatstr = Cmd_Nbtstat(target_segment & i)
                    nbret.Add(nbtstatstr & ":" & target_segment & i & ":" & "○")
                    nodelist.Add(nbtstatstr)
                Else
                    nbtstatstr = "応答無し"
                    nbret.Add(nbtstatstr & ":" & target_segment & i & ":" & "×")
                    nodelist.Add(nbtstatstr)
                End If
                '進捗状況を報告する
                bw.ReportProgress(i)
            End If
        Next
        'バックグラウンドで処理中に例外が発生するとRunWorkerCompletedのe.Errorに格納される
        e.Result = count

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Dim target_segment As String
        target_segment = ipcv(0) & "." & ipcv(1) & "." & target & "."
        '変化があった時の処理
        ProgressBar1.Value = e.ProgressPercentage
        ' ProgressPercentage carries the host number 1..254 rather than a percentage, which is why
        ' it fits the bar's 254 maximum.
        Label1.Text = e.ProgressPercentage.ToString & "/254"
        ' The entry for this host was added before ReportProgress, so nodelist(host-1) already
        ' exists when this runs.
        Label2.Text = target_segment & e.ProgressPercentage.ToString & " :  " & nodelist(e.ProgressPercentage - 1)

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Dim msg As String
        '処理の終了時にされる処理
        If e.Error IsNot Nothing Then

            MessageBox.Show("IPアドレス取得処理中にエラーが発生しました。", "IPアドレス取得処理", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf e.Cancelled Then
            MessageBox.Show("IPアドレス取得処理をキャンセルしました。", "IPアドレス取得処理", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Only a sweep that finished without error or cancellation fills the grid.
            Call SETNODEANDIP()
            ' If the swept router segment differs from the local one, the sweep still completes,
            ' but the message warns that the results may be wrong.
            If segment = target Then
                msg = "IPアドレス取得処理が終了しました。"
            Else
                msg = "IPアドレス取得処理が終了しましたが、" & vbCrLf & "対象のセグメントが異なるためIPアドレスを正しく取得できていない可能性があります。"
            End If
            MessageBox.Show(msg, "IPアドレス取得処理", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        '取得処理終了
        BackgroundWorker1.Dispose()
        ' Restores the idle layout on every outcome: progress hidden, search button back, cancel
        ' hidden and disabled, other buttons re-enabled.
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False
        Label1.Text = ""
        Label2.Text = ""

        btnGETPING.Enabled = True
        btnClose.Enabled = True

        btnSerchIP.Enabled = True
        btnSerchIP.Visible = True
        btnSerchCancel.Enabled = False
        btnSerchCancel.Visible = False

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormStatus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '非同期は強制終了する限り画面を閉じる事はできないのでここで先制して対応。
        If BackgroundWorker1.IsBusy = True Then
            ' Closing is refused while the worker is busy, so the form stays open until the sweep
            ' completes or is cancelled.
            e.Cancel = True
            Return
        End If
    End Sub
End Class
