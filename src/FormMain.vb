' Edits a 20 by 20 grid of network device icons for one place and network code, and stores it in
' an Access database through OLE DB. Each cell is a PictureBox whose Tag holds "row,col". Handlers
' parse the selected cell's tag from sPBox and read or write the entry at the same index in the
' parallel public arrays. Loading a network clears the arrays (ReSetProp), queries three joined
' tables (GetAC_NODE_INFO), fills the arrays (SET_NODEALLINFO) and draws icons (SET_PanelPIC);
' saving validates the arrays and rewrites the three tables inside one transaction. Icons come
' from numbered PNG files in the PIC folder, and the image number decides whether a cell is a
' device.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Public Class FormMain
    Dim rootpath As String = System.Windows.Forms.Application.StartupPath
    ''' <summary>
    ''' Counts left clicks toward a double click on one cell; Timer1_Tick puts it back to 0, so only
    ''' clicks made before the timer fires count together.
    ''' </summary>
    Dim mCount As Integer = 0
    ''' <summary>
    ''' Ends with a directory separator so that a file name such as "23.png" can be appended
    ''' directly, as Paste_Click and SET_PanelPIC do.
    ''' </summary>
    Dim picpath As String = Path.Combine(rootpath, "PIC") & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Created in FormMain_Load and indexed (row, column), the same order as every data array below
    ''' and as the "row,col" text in each box's Tag.
    ''' </summary>
    Public MyPictureBoxes(,) As PictureBox
    ''' <summary>
    ''' Tag of the currently selected cell. Starting at "0,0" means Split always yields two valid
    ''' indices, even before the first click.
    ''' </summary>
    Dim sPBox As String = "0,0"
    ''' <summary>
    ''' Holds the cached tables _PLACE_LIST, _NODE_PROP and _genCSV. Each is removed before it is
    ''' refilled, so rows from an earlier query never mix with new ones.
    ''' </summary>
    Dim ds As DataSet = New DataSet
    ''' <summary>
    ''' Filled by GetDBInfo and passed to every connection opened here and to FormProp.
    ''' </summary>
    Dim ACconn As String = ""
    ''' <summary>
    ''' Number of the PNG file shown in each cell: 0 means empty, 1 to 20 are plain images, and
    ''' values above 20 are devices that get a node number and a division of imgID Mod 20.
    ''' </summary>
    Public imgID(19, 19) As Integer
    Public nodeNO(19, 19) As Integer
    Public nodeCD(19, 19) As String
    ''' <summary>
    ''' Declared as String, but numbers are assigned to it; VB stores numeric 0 as "0", so the
    ''' string test div = "0" in AC_INSERT and PropMenuItem_Click matches cells cleared with 0.
    ''' </summary>
    Public div(19, 19) As String
    Public nodeNAME(19, 19) As String
    Public useFLG(19, 19) As Integer
    Public exists(19, 19) As Integer
    ''' <summary>
    ''' 1 is written to the CSV as a fixed address and 0 as automatically obtained, judging by
    ''' genOutData's labels.
    ''' </summary>
    Public dhcpyn(19, 19) As Integer
    Public parentNO(19, 19) As String
    Public layerID(19, 19) As Integer
    Public ipadr(19, 19) As String

    'カットアンドペーストのためのプロパティ
    Public cut As Integer = 0
    ''' <summary>
    ''' These C-prefixed fields hold one cut cell until Paste_Click writes it back or ResetCutProp
    ''' clears it; cut = 1 means a cell is waiting to be pasted.
    ''' </summary>
    Public CimgID As Integer
    Public CnodeNO As Integer
    Public CnodeCD As String
    Public Cdiv As String
    Public CnodeNAME As String
    Public CuseFLG As Integer
    Public Cexists As Integer
    Public Cdhcpyn As Integer
    Public CparentNO As String
    Public ClayerID As Integer
    Public Cipadr As String
    ''' <summary>
    ''' Set by cmbJIGYOSHO_KeyUp so that cmbJIGYOSHO_SelectionChangeCommitted keeps the text the
    ''' user typed instead of replacing it with the list item.
    ''' </summary>
    Public cmbFLG As Boolean = False
    Public CparentNDCD As String

    ''' <summary>
    ''' The steps run in this order: the icon list, the 400 grid boxes, the database check, the two
    ''' combo boxes, and finally ReSetProp to give every array cell its starting value.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        Call getImgList()
        MyPictureBoxes = New PictureBox(19, 19) {}
        Me.SuspendLayout()
        ' 要素を追加します
        ' Add elements.
        Dim i As Integer = 1
        For Count1 As Integer = 0 To 19
            For Count2 As Integer = 0 To 19
                MyPictureBoxes(Count1, Count2) = New PictureBox()
                MyPictureBoxes(Count1, Count2).Name = "PictureBox" & i.ToString
                ' Each box is 60 by 60 pixels, matching the 60 pixel spacing used for Location.
                MyPictureBoxes(Count1, Count2).Size = New Size(60, 60)
                MyPictureBoxes(Count1, Count2).BackColor = Color.White
                ' Without AllowDrop the DragEnter and DragDrop handlers would never fire on the
                ' box.
                MyPictureBoxes(Count1, Count2).AllowDrop = True
                MyPictureBoxes(Count1, Count2).Image = Nothing
                MyPictureBoxes(Count1, Count2).SizeMode = PictureBoxSizeMode.StretchImage
                MyPictureBoxes(Count1, Count2).Tag = Count1 & "," & Count2
                ' Column sets x and row sets y with a 10 pixel margin; for example cell (2,3) is
                ' placed at x = 3*60+10 = 190 and y = 2*60+10 = 130.
                MyPictureBoxes(Count1, Count2).Location = New Point((Count2 * 60) + 10, (Count1 * 60) + 10)
                AddHandler MyPictureBoxes(Count1, Count2).DragDrop, AddressOf PictureBoxes_DragDrop
                AddHandler MyPictureBoxes(Count1, Count2).DragEnter, AddressOf PictureBoxes_DragEnter
                ' PictureBoxes_Click_Left runs for every mouse button. A right click therefore
                ' also updates the selection in sPBox before the context menu acts on it.
                AddHandler MyPictureBoxes(Count1, Count2).MouseUp, AddressOf PictureBoxes_Click_Left
                AddHandler MyPictureBoxes(Count1, Count2).MouseUp, AddressOf PictureBoxes_Click_Right
                i += 1
            Next
        Next

        ' 要素を追加します
        ' Add elements.
        Panel1.Controls.AddRange(MyPictureBoxes.Cast(Of Control)().ToArray())
        Me.ResumeLayout(False)
        ' When the database settings fail, both combo boxes stay empty and ReSetProp is not run
        ' here.
        If GetDBInfo() = False Then
            Exit Sub
        End If
        Call cmbSet_cmbJIGYOSHO()
        Call cmbSet_cmbNWCode()
        Call ReSetProp()
    End Sub

    Private Function GetDBInfo() As Boolean
        Dim errmsg As String = ""
        CYMEREL_COMMON.GetAllIniInfo(rootpath)
        ' For example, a DBPATH of C:\a.accdb with no user or password gives
        ' "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\a.accdb;".
        ACconn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & CYMEREL_COMMON.DB_ACCESS_INFO.DBPATH & ";"
        If CYMEREL_COMMON.DB_ACCESS_INFO.USERID <> "" Then
            ACconn = ACconn & "User ID=" & CYMEREL_COMMON.DB_ACCESS_INFO.USERID & ";"
        End If
        If CYMEREL_COMMON.DB_ACCESS_INFO.PASS <> "" Then
            ACconn = ACconn & "Jet OLEDB:Database Password=" & CYMEREL_COMMON.DB_ACCESS_INFO.PASS & ";"
        End If

        ' The ElseIf chain reports only the first problem found. A connection is attempted only
        ' after the path is set and the file exists.
        If CYMEREL_COMMON.DB_ACCESS_INFO.DBPATH = "" Then
            errmsg = errmsg & "使用するAccessファイルが設定されていません。" & ControlChars.CrLf
        ElseIf Not File.Exists(CYMEREL_COMMON.DB_ACCESS_INFO.DBPATH) Then
            errmsg = errmsg & "Accessファイルが見つかりませんでした。" & ControlChars.CrLf
        ElseIf DB_ConCheck = False Then
            errmsg = errmsg & "データベース接続に失敗しました。" & ControlChars.CrLf
        End If

        If errmsg <> "" Then
            MessageBox.Show(errmsg & "「保存先設定」から、設定内容を確認してください。", "設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            GetDBInfo = False
        Else
            GetDBInfo = True
        End If
    End Function

    ''' <summary>
    ''' Opens a connection and disposes it at once, only to prove that ACconn works. On failure it
    ''' shows the exception text itself, so the caller's summary box follows a second message.
    ''' </summary>
    Private Function DB_ConCheck()
        Using AccessCon As New OleDbConnection
            Try
                AccessCon.ConnectionString = ACconn
                AccessCon.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "設定エラー")
                Return False
            End Try
        End Using
        Return True
    End Function

    Private Sub cmbSet_cmbJIGYOSHO()
        Dim AC_SQL As StringBuilder = New StringBuilder
        Dim cmbd As ClsComb

        ' The old table is removed so that Fill does not append to earlier rows, and the combo
        ' items are cleared at the same time so the two lists stay in step.
        If ds.Tables.Contains("_PLACE_LIST") Then
            ds.Tables.Remove("_PLACE_LIST")
            cmbJIGYOSHO.Items.Clear()
        End If
        AC_SQL.Append("SELECT DISTINCT PLACE_CODE ")
        AC_SQL.Append("FROM NODE_LAYOUT           ")
        Using AccessCon As New OleDbConnection()
            Try
                AccessCon.ConnectionString = ACconn
                Dim AC_cmd As New OleDbDataAdapter(AC_SQL.ToString, AccessCon)
                AC_cmd.Fill(ds, "_PLACE_LIST")
            Catch ex As Exception
                MessageBox.Show("場所コンボボックス設定中に異常終了しました。: " & ControlChars.CrLf & ex.Message, Me.Text & "コンボボックス設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try
        End Using
        ' The "-" entry at index 0 means no place is chosen; NW_OPEN, InputCheck and the KeyUp
        ' handler all treat that text as empty.
        cmbd = New ClsComb("-", "-")
        cmbJIGYOSHO.Items.Add(cmbd)
        ' One entry per distinct PLACE_CODE in NODE_LAYOUT, so a place whose networks have no
        ' NODE_LAYOUT rows does not appear in the list.
        For Each Row1 As DataRow In ds.Tables("_PLACE_LIST").Rows
            cmbd = New ClsComb(Row1("PLACE_CODE").ToString, Row1("PLACE_CODE").ToString)
            cmbJIGYOSHO.Items.Add(cmbd)
        Next
        cmbJIGYOSHO.DisplayMember = "NAME"
        cmbJIGYOSHO.ValueMember = "ID"
        cmbJIGYOSHO.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the network combo with 99 entries for the numbers 1 to 99 and selects the first one.
    ''' </summary>
    Private Sub cmbSet_cmbNWCode()
        Dim Nnum As String
        For Count1 As Integer = 0 To 98
            Dim cmbd As ClsComb
            ' For example Count1 = 6 gives 7, formatted as "007".
            Nnum = String.Format("{0:d3}", Count1 + 1)
            cmbd = New ClsComb(CStr(Count1 + 1), Nnum)
            cmbNWCode.Items.Add(cmbd)
        Next
        cmbNWCode.DisplayMember = "NAME"
        cmbNWCode.ValueMember = "ID"
        cmbNWCode.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the draggable icon palette from every PNG file in the PIC folder. Each item's Tag
    ''' carries the full file path that PictureBoxes_DragDrop later loads.
    ''' </summary>
    Private Sub getImgList()
        Dim i As Integer
        If ListView1.Items.Count > 0 Then
            ListView1.Items.Clear()
            ImageList1.Images.Clear()
        End If
        Dim picDir As String = picpath
        ' Directory.GetFiles throws when the PIC folder does not exist, and this runs during form
        ' load.
        Dim exts() As String = Directory.GetFiles(picDir, "*.png")
        Dim iw As Integer = 60
        Dim ih As Integer = 60


        ImageList1.ImageSize = New Size(iw, ih)
        ListView1.LargeImageList = ImageList1

        Dim count As Integer = 1
        For i = 0 To exts.Length - 1
            ' Files are read from the end of the array, so item i shows file Length-1-i; with
            ' three files, items 0, 1 and 2 show files 2, 1 and 0.
            Dim img As Image = Image.FromFile(exts(exts.Length - count))
            Dim img2 As Image = createThumbnail(img, iw, ih)
            ImageList1.Images.Add(img2)
            ListView1.Items.Add(exts(exts.Length - count), i)
            ListView1.Items(i).Text = ""
            ListView1.Items(i).Tag = exts(exts.Length - count)
            ' The full-size image can be disposed because the thumbnail is a separate bitmap; this
            ' releases the lock that Image.FromFile holds on the file.
            img.Dispose()
            count = count + 1

        Next
    End Sub

    ''' <summary>
    ''' Scales an image to fit inside w by h while keeping its aspect ratio, and centres it on a
    ''' white canvas.
    ''' </summary>
    Private Function createThumbnail(ByVal image As Image, _
                                ByVal w As Integer, _
                                ByVal h As Integer) As Image

        Dim canvas As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(canvas)


        g.FillRectangle(New SolidBrush(Color.White), 0, 0, w, h)


        Dim rw As Double = CDbl(w) / image.Width
        Dim rh As Double = CDbl(h) / image.Height
        ' The smaller ratio wins, so the image always fits. For example a 120x60 source into 60x60
        ' gives rw = 0.5 and rh = 1, so r = 0.5 and the image is drawn at 60x30.
        Dim r As Double = Math.Min(rw, rh)
        Dim tw As Integer = CInt(image.Width * r)
        Dim th As Integer = CInt(image.Height * r)


        ' Integer division centres the scaled image; in the 60x30 example it is drawn at (0, 15),
        ' leaving white bands above and below.
        g.DrawImage(image, (w - tw) \ 2, (h - th) \ 2, tw, th)

        g.Dispose()

        Return canvas
    End Function

    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The dragged data is the ListViewItem itself; PictureBoxes_DragEnter accepts only
            ' that type.
            DoDragDrop(e.Item, DragDropEffects.Copy)
        End If
    End Sub

    Private Sub PictureBoxes_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Any other kind of data, such as files dragged from outside the program, gets the None
        ' effect and cannot be dropped.
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Places the dropped icon in the target cell, fills in its type data, then moves the selection
    ''' highlight to that cell.
    ''' </summary>
    Private Sub PictureBoxes_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim strs() As String
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            Dim lvi As ListViewItem =
                CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            Dim filePath As String = CStr(lvi.Tag)
            If File.Exists(filePath) Then
                Try
                    sender.Image = Image.FromFile(filePath)
                    strs = CStr(CType(sender, PictureBox).Tag).Split(",")
                    ' The file name must be a number; "23.png" stores 23. A non-numeric name fails
                    ' the conversion and goes to the catch, after the image is already shown.
                    imgID(strs(0), strs(1)) = Path.GetFileNameWithoutExtension(filePath)
                    ' Example: 25 gives div 25 Mod 20 = 5 and a new node number; 40 gives div 0.
                    ' Images numbered 20 or less get div "0" and keep their old nodeNO.
                    If imgID(strs(0), strs(1)) > 20 Then
                        div(strs(0), strs(1)) = imgID(strs(0), strs(1)) Mod 20
                        nodeNO(strs(0), strs(1)) = Set_NodeNo()
                    Else
                        div(strs(0), strs(1)) = "0"
                    End If
                    ' Clears the code, name and address and sets the flags, because the cell now
                    ' holds a new device that has no properties yet.
                    Call imgchanged(strs(0), strs(1))
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If
        ' The highlight moves from the previous selection to the drop target even when nothing
        ' valid was dropped.
        strs = sPBox.Split(",")
        MyPictureBoxes(strs(0), strs(1)).BorderStyle = BorderStyle.None
        MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
        sPBox = sender.tag
        sender.BorderStyle = BorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Sets the defaults for a freshly dropped icon. Division 5 gets dhcpyn 1 and any other
    ''' positive division gets 0; division 0 leaves dhcpyn unchanged.
    ''' </summary>
    Private Sub imgchanged(ByVal x As Integer, ByVal y As Integer)
        ipadr(x, y) = ""
        useFLG(x, y) = 1
        exists(x, y) = 1
        nodeNAME(x, y) = ""
        nodeCD(x, y) = ""
        If div(x, y) = 5 Then
            dhcpyn(x, y) = 1
        ElseIf div(x, y) > 0 Then
            dhcpyn(x, y) = 0
        End If
    End Sub

    ''' <summary>
    ''' Renumbers every device cell 1, 2, 3 and so on in row-major order, and sets non-device cells
    ''' to 0.
    ''' </summary>
    Private Sub GET_NodeNo()
        Dim i As Integer = 1
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                If imgID(count1, count2) < 21 Then
                    nodeNO(count1, count2) = 0
                Else
                    nodeNO(count1, count2) = i
                    i += 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns one more than the highest node number among device cells. With devices numbered 1, 2
    ''' and 5 it returns 6, so gaps are never reused.
    ''' </summary>
    Private Function Set_NodeNo() As Integer
        Dim nodeMax As Integer = 0
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                If imgID(count1, count2) > 20 Then
                    If nodeMax < nodeNO(count1, count2) Then
                        nodeMax = nodeNO(count1, count2)
                    End If
                End If
            Next
        Next
        Return nodeMax + 1
    End Function

    ''' <summary>
    ''' Moves the selection border to the clicked cell and detects a double click: the second left
    ''' click on the selected cell, before Timer1 fires, pings that cell.
    ''' </summary>
    Private Sub PictureBoxes_Click_Left(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim strs() As String
        Panel1.Focus()
        ' Restarts the double-click window on every click; Timer1_Tick sets mCount back to 0.
        Timer1.Enabled = True
        strs = sPBox.Split(",")
        If sender.tag <> sPBox Then
            MyPictureBoxes(strs(0), strs(1)).BorderStyle = BorderStyle.None
        End If
        ' A cell that already has a border and no pending click keeps it; every other clicked cell
        ' gets the border.
        If sender.borderstyle = BorderStyle.FixedSingle AndAlso mCount = 0 Then

        Else
            sender.BorderStyle = BorderStyle.FixedSingle
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A click on the cell that is already selected always counts. A first click on another
            ' cell counts only when that cell holds a device (div > 0).
            If sender.tag = sPBox Then
                mCount = mCount + 1
            Else
                If mCount = 0 Then
                    strs = sender.tag.Split(",")
                    If div(strs(0), strs(1)) > 0 Then
                        mCount = mCount + 1
                    End If
                End If
            End If
        End If

        sPBox = sender.tag
        ' Two counted clicks trigger PING_SINGLE on the cell just stored in sPBox.
        If mCount = 2 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            strs = sPBox.Split(",")
            MyPictureBoxes(strs(0), strs(1)).BorderStyle = BorderStyle.FixedSingle
            Call PING_SINGLE()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        mCount = 0
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Shows the context menu on the right-clicked cell. The menu item label switches between cut
    ''' and paste according to the cut flag.
    ''' </summary>
    Private Sub PictureBoxes_Click_Right(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim strs() As String = sender.tag.Split(",")
        Dim pos As Point
        If e.Button = Windows.Forms.MouseButtons.Right Then
            pos = New Point(55, 30)
            sender.BorderStyle = BorderStyle.FixedSingle
            ' CutPasteTool_Click checks this text together with cut, so the label and the flag
            ' must change together.
            If cut = 0 Then
                CutPasteTool.Text = "切り取り"
            Else
                CutPasteTool.Text = "貼り付け"
            End If
            ' The menu opens 55,30 pixels inside the clicked box.
            ContextMenuStrip1.Show(MyPictureBoxes(strs(0), strs(1)), pos)
        End If
    End Sub

    Private Sub DELETEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELETEToolStripMenuItem.Click
        selectCellDelete()
    End Sub

    ''' <summary>
    ''' Clears every array entry of the selected cell. The picture is disposed only when imgID is
    ''' non-zero, so calling this on an empty cell does not touch a null Image.
    ''' </summary>
    Private Sub selectCellDelete()
        Dim strs() As String = sPBox.Split(",")
        If imgID(strs(0), strs(1)) <> 0 Then
            MyPictureBoxes(strs(0), strs(1)).Image.Dispose()
            MyPictureBoxes(strs(0), strs(1)).Image = Nothing
            MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
        End If
        imgID(strs(0), strs(1)) = 0
        div(strs(0), strs(1)) = 0
        nodeCD(strs(0), strs(1)) = ""
        nodeNAME(strs(0), strs(1)) = ""
        ipadr(strs(0), strs(1)) = ""
        useFLG(strs(0), strs(1)) = 0
        exists(strs(0), strs(1)) = 0
        ' parentNO is a String array, so the 0 is stored as "0".
        parentNO(strs(0), strs(1)) = 0
        layerID(strs(0), strs(1)) = 0
        dhcpyn(strs(0), strs(1)) = 0
        nodeNO(strs(0), strs(1)) = 0
    End Sub

    Private Sub CutPasteTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutPasteTool.Click
        ' A cut copies the cell into the C fields and then deletes it from the grid. If Cut_Click
        ' refuses an empty cell, nothing is deleted.
        If cut = 0 AndAlso CutPasteTool.Text = "切り取り" Then
            If Cut_Click = False Then
                Exit Sub
            End If
            Call selectCellDelete()
        ElseIf cut = 1 AndAlso CutPasteTool.Text = "貼り付け" Then
            Call Paste_Click()
        End If
    End Sub

    ''' <summary>
    ''' Returns False for an empty cell, so the cut state stays 0 and the menu still offers cut.
    ''' </summary>
    Private Function Cut_Click() As Boolean
        Dim strs() As String = sPBox.Split(",")
        If imgID(strs(0), strs(1)) = 0 Then
            Return False
        End If
        CimgID = imgID(strs(0), strs(1))
        Cdiv = div(strs(0), strs(1))
        CnodeCD = nodeCD(strs(0), strs(1))
        CnodeNAME = nodeNAME(strs(0), strs(1))
        Cipadr = ipadr(strs(0), strs(1))
        CuseFLG = useFLG(strs(0), strs(1))
        Cexists = exists(strs(0), strs(1))
        CparentNO = parentNO(strs(0), strs(1))
        ClayerID = layerID(strs(0), strs(1))
        Cdhcpyn = dhcpyn(strs(0), strs(1))
        CnodeNO = nodeNO(strs(0), strs(1))
        cut = 1
        Return True
    End Function

    ''' <summary>
    ''' Writes the cut cell into the selected cell, asking first when the target is occupied, then
    ''' clears the cut state.
    ''' </summary>
    Private Function Paste_Click()
        Dim strs() As String = sPBox.Split(",")
        If imgID(strs(0), strs(1)) <> 0 Then
            Dim ret As System.Windows.Forms.DialogResult
            ret = MessageBox.Show("選択中の場所に上書きしますか？", "貼り付け", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Answering No returns True without any change, and the cut cell stays pending for
            ' another paste.
            If ret = Windows.Forms.DialogResult.No Then
                Return True
            End If
        End If
        Try
            imgID(strs(0), strs(1)) = CimgID
            ' The icon is reloaded from its number padded to two digits; 23 loads "23.png" and 5
            ' loads "05.png".
            MyPictureBoxes(strs(0), strs(1)).Image = Image.FromFile(picpath & String.Format("{0:d2}", imgID(strs(0), strs(1))) & ".png")
            MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
            div(strs(0), strs(1)) = Cdiv
            nodeCD(strs(0), strs(1)) = CnodeCD
            nodeNAME(strs(0), strs(1)) = CnodeNAME
            ipadr(strs(0), strs(1)) = Cipadr
            useFLG(strs(0), strs(1)) = CuseFLG
            exists(strs(0), strs(1)) = Cexists
            parentNO(strs(0), strs(1)) = CparentNO
            layerID(strs(0), strs(1)) = ClayerID
            dhcpyn(strs(0), strs(1)) = Cdhcpyn
            nodeNO(strs(0), strs(1)) = CnodeNO
            Call ResetCutProp()
        Catch ex As Exception
            MessageBox.Show("貼り付けに失敗しました。:" & ControlChars.CrLf & ex.Message, "貼り付け", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Clears the cut flag and the cut cell's data. Both combo handlers call it, so a cut cell that
    ''' was not pasted is dropped when the place or network changes.
    ''' </summary>
    Private Sub ResetCutProp()
        cut = 0
        CimgID = 0
        Cdiv = 0
        CnodeCD = ""
        CnodeNAME = ""
        Cipadr = ""
        CuseFLG = 0
        Cexists = 0
        CparentNO = 0
        ClayerID = 0
        Cdhcpyn = 0
    End Sub

    ''' <summary>
    ''' Returns False after a message if the place is unset, if the network name is empty or
    ''' contains a quote, a semicolon or a double dash, if a device lacks a code or has such
    ''' characters in its name, or if no device is placed.
    ''' </summary>
    Private Function InputCheck()
        Dim ret As Boolean = True
        Dim errmsg As String = ""
        Dim snum As Integer = 0
        ' The "-" placeholder and blank text both count as no place.
        If cmbJIGYOSHO.Text = Nothing OrElse cmbJIGYOSHO.Text = "-" OrElse String.IsNullOrWhiteSpace(cmbJIGYOSHO.Text) Then
            MessageBox.Show("場所を選択してください。", "機器情報エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If tbNW_NAME.Text.Contains("'") Then
            errmsg = errmsg & "ネットワーク名に[ ' ]を含めることはできません。" & ControlChars.CrLf
        End If
        If tbNW_NAME.Text.Contains(";") Then
            errmsg = errmsg & "ネットワーク名に[ ; ]を含めることはできません。" & ControlChars.CrLf
        End If
        If tbNW_NAME.Text.Contains("--") Then
            errmsg = errmsg & "ネットワーク名に[ -- ]を含めることはできません。" & ControlChars.CrLf
        End If
        If tbNW_NAME.Text = "" Then
            errmsg = errmsg & "ネットワーク名を入力してください。" & ControlChars.CrLf
        End If
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                If div(count1, count2) > 0 Then
                    ' snum is the device's position counted row by row, so a message about the
                    ' third placed device begins with 3.
                    snum = snum + 1
                End If
                If div(count1, count2) > 0 AndAlso nodeCD(count1, count2) = "" Then
                    errmsg = errmsg & snum & "台目の機器コードが未設定です。" & ControlChars.CrLf
                End If
                ' Only devices with a division above 1 have their names checked for these
                ' characters.
                If div(count1, count2) > 1 AndAlso nodeNAME(count1, count2).Contains("'") Then
                    errmsg = errmsg & snum & "台目の機器コードから[ ' ]を取り除いてください。。" & ControlChars.CrLf
                End If
                If div(count1, count2) > 1 AndAlso nodeNAME(count1, count2).Contains(";") Then
                    errmsg = errmsg & snum & "台目の機器コードから[ ; ]を取り除いてください。。" & ControlChars.CrLf
                End If
                If div(count1, count2) > 1 AndAlso nodeNAME(count1, count2).Contains("--") Then
                    errmsg = errmsg & snum & "台目の機器コードから[ -- ]を取り除いてください。。" & ControlChars.CrLf
                End If
            Next
        Next
        ' A grid with no devices fails, even when the network name is valid.
        If snum = 0 Then
            errmsg = errmsg & "機器が1台も設置されていません。"
        End If
        If errmsg <> "" Then
            MessageBox.Show(errmsg & ControlChars.CrLf & "設定内容を確認してください。", "機器情報エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ret = False
        End If
        Return ret
    End Function

    ''' <summary>
    ''' A failed query returns -1, so a save still asks before overwriting and a delete still tries.
    ''' </summary>
    Private Function NODE_VIEW_ExistsCheck() As Integer
        Dim SQL As StringBuilder = New StringBuilder
        Dim AC_ret As Integer
        Dim cmbd As ClsComb
        SQL.Append("SELECT COUNT(*)      ")
        SQL.Append("FROM NODE_VIEW       ")
        ' OleDb uses "?" placeholders by position, so the place parameter must be added before the
        ' network parameter; the parameter names are ignored.
        SQL.Append("WHERE PLACE_CODE= ? ")
        ' The network code comes from the selected combo item's Id, not from the displayed text.
        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        SQL.Append("AND NW_CODE = ?")
        Using AccessCon As New OleDbConnection()
            Try
                AccessCon.ConnectionString = ACconn
                AccessCon.Open()
                Dim AC_cmd As New OleDbCommand(SQL.ToString, AccessCon)
                AC_cmd.Parameters.AddWithValue("@PLACE_CODE", cmbJIGYOSHO.Text)
                AC_cmd.Parameters.AddWithValue("@NW_CODE", cmbd.Id)
                AC_ret = AC_cmd.ExecuteScalar
            Catch ex As Exception
                Return -1
            End Try
        End Using
        Return AC_ret
    End Function

    ''' <summary>
    ''' Loads the network for the chosen place and the current network code; any loading step that
    ''' fails shows a single message.
    ''' </summary>
    Private Sub cmbJIGYOSHO_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJIGYOSHO.SelectionChangeCommitted
        Dim ret As Integer = 0

        ' A pending cut is discarded because it belongs to the grid that is about to be replaced.
        Call ResetCutProp()

        If cmbFLG = True Then
        Else
            ' When the user picks from the list, Text is set to the item's string. When KeyUp
            ' calls this with cmbFLG True, the typed text is kept and used as the place code.
            cmbJIGYOSHO.Text = cmbJIGYOSHO.Items(cmbJIGYOSHO.SelectedIndex).ToString
        End If
        Call NW_OPEN(ret)
        If ret = 1 Then
            MessageBox.Show("読み込みに失敗しました。", "読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub cmbNWCode_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNWCode.SelectionChangeCommitted
        Dim ret As Integer = 0
        Call ResetCutProp()
        Call NW_OPEN(ret)
        If ret = 1 Then
            MessageBox.Show("読み込みに失敗しました。", "読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid, then loads, fills and draws the selected network, setting ret to 1 when any
    ''' step fails. With no place chosen, it only clears.
    ''' </summary>
    Private Sub NW_OPEN(ByRef ret As Integer)
        If cmbJIGYOSHO.Text = "-" OrElse String.IsNullOrWhiteSpace(cmbJIGYOSHO.Text) Then
            Call ReSetProp()
        Else
            ' The ElseIf chain stops at the first failing step, so a failed query never reaches
            ' SET_NODEALLINFO.
            If ReSetProp() = False Then
                ret = 1
            ElseIf GetAC_NODE_INFO() = False Then
                ret = 1
            ElseIf SET_NODEALLINFO() = False Then
                ret = 1
            ElseIf SET_PanelPIC() = False Then
                ret = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts all 400 cells back to empty: images disposed, codes and names blank, numbers 0, and
    ''' useFLG and exists set to 1. The network name box is cleared too.
    ''' </summary>
    Private Function ReSetProp() As Boolean
        tbNW_NAME.Text = ""
        Try
            For Count1 As Integer = 0 To 19
                For Count2 As Integer = 0 To 19
                    ' Disposing releases each image and its file before the reference is dropped.
                    If MyPictureBoxes(Count1, Count2).Image IsNot Nothing Then MyPictureBoxes(Count1, Count2).Image.Dispose()
                    MyPictureBoxes(Count1, Count2).Image = Nothing
                    MyPictureBoxes(Count1, Count2).BackColor = Color.White
                    nodeNO(Count1, Count2) = 0
                    nodeCD(Count1, Count2) = ""
                    div(Count1, Count2) = 0
                    nodeNAME(Count1, Count2) = ""
                    useFLG(Count1, Count2) = 1
                    exists(Count1, Count2) = 1
                    ipadr(Count1, Count2) = ""
                    imgID(Count1, Count2) = 0
                    parentNO(Count1, Count2) = 0
                    layerID(Count1, Count2) = 0
                    dhcpyn(Count1, Count2) = 0
                Next
            Next
        Catch ex As Exception
            MessageBox.Show("初期化中に異常終了しました。" & ControlChars.CrLf & ex.Message, "機器表示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads every NODE_VIEW row for the selected place and network into _NODE_PROP. The matching
    ''' layout and property columns are joined in, or null where no match exists.
    ''' </summary>
    Private Function GetAC_NODE_INFO()
        Dim SQL As StringBuilder = New StringBuilder
        Dim cmbd As ClsComb
        If ds.Tables.Contains("_NODE_PROP") Then
            ds.Tables.Remove("_NODE_PROP")
        End If
        Dim AccessCon As New OleDbConnection()
        Try
            SQL.Append("SELECT NV.PLACE_CODE ")
            SQL.Append("     , NV.NW_CODE    ")
            SQL.Append("     , NV.NW_NAME    ")
            SQL.Append("     , NV.ROW_NO     ")
            SQL.Append("     , NV.COLUMN_NO  ")
            SQL.Append("     , NV.LAYER_NO   ")
            SQL.Append("     , NV.NODE_NO    ")
            SQL.Append("     , NL.NODE_CODE  ")
            SQL.Append("     , NL.PARENT_NO  ")
            SQL.Append("     , NL.LAYER_ID   ")
            SQL.Append("     , NL.IPADDRESS  ")
            SQL.Append("     , NL.IP_TYPE    ")
            SQL.Append("     , NP.DIVISION   ")
            SQL.Append("     , NP.NODE_NAME  ")
            SQL.Append("     , NP.USE_FLG    ")
            SQL.Append("     , NP.EXISTS_FLG ")
            ' Access needs the first join in parentheses when a query uses two joins. LEFT joins
            ' keep empty cells, so a saved network returns one row per cell.
            SQL.Append("FROM ( NODE_VIEW AS NV  LEFT OUTER JOIN NODE_LAYOUT AS NL  ")
            SQL.Append("ON   NV.PLACE_CODE = NL.PLACE_CODE   ")
            SQL.Append("AND  NV.NW_CODE    = NL.NW_CODE      ")
            SQL.Append("AND  NV.NODE_NO    = NL.NODE_NO )    ")
            SQL.Append("LEFT OUTER JOIN NODE_PROP AS NP      ")
            SQL.Append("ON   NL.NODE_CODE  = NP.NODE_CODE    ")
            SQL.Append("WHERE 1=1    ")
            ' The placeholders are positional: the place comes first, then the network code, in
            ' the same order as the parameters added below.
            SQL.Append("AND NV.PLACE_CODE = ?   ")
            cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
            SQL.Append("AND NV.NW_CODE = ?   ")
            SQL.Append("ORDER    BY  NL.PLACE_CODE ")


            AccessCon.ConnectionString = ACconn
            Dim AC_cmd As New OleDbCommand(SQL.ToString, AccessCon)
            AC_cmd.Parameters.AddWithValue("@PLACE_CODE", cmbJIGYOSHO.Text)
            AC_cmd.Parameters.AddWithValue("@NW_CODE", cmbd.Id)
            Dim AC_adp As New OleDbDataAdapter(AC_cmd)
            AC_adp.Fill(ds, "_NODE_PROP")
        Catch ex As Exception
            MessageBox.Show("ネットワーク情報の取得中に異常終了しました。" & ControlChars.CrLf & ex.Message, "情報取得", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            ' The connection is disposed here whether the Fill succeeds or throws.
            If AccessCon IsNot Nothing Then
                AccessCon.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies each _NODE_PROP row into the arrays at its ROW_NO and COLUMN_NO. Null columns get
    ''' defaults: division 0, use and exists 1, parent, IP type and layer 0.
    ''' </summary>
    Private Function SET_NODEALLINFO() As Boolean
        Dim Dt As DataTable
        ' With no rows the grid stays as ReSetProp left it, and the result is success.
        If ds.Tables("_NODE_PROP").Rows.Count = 0 Then
            Return True
        Else
            Dt = ds.Tables("_NODE_PROP")
            ' The network name is taken from the first row; every row shares it because the query
            ' filters on one network.
            tbNW_NAME.Text = Dt.Rows(0)("NW_NAME")
            Try
                For i As Integer = 0 To Dt.Rows.Count - 1
                    ' ROW_NO and COLUMN_NO are used directly as array indices; a value outside 0
                    ' to 19 throws and is reported by the catch below.
                    nodeCD(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("NODE_CODE").ToString
                    ' LAYER_NO holds the icon number that AC_INS_NV saved from imgID.
                    imgID(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("LAYER_NO")
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("DIVISION").ToString) Then
                        div(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 0
                    Else
                        div(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("DIVISION")
                    End If
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("USE_FLG").ToString) Then
                        useFLG(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 1
                    Else
                        useFLG(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("USE_FLG")
                    End If
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("EXISTS_FLG").ToString) Then
                        exists(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 1
                    Else
                        exists(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("EXISTS_FLG")
                    End If
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("PARENT_NO").ToString) Then
                        parentNO(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 0
                    Else
                        parentNO(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("PARENT_NO").ToString
                    End If
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("IP_TYPE").ToString) Then
                        dhcpyn(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 0
                    Else
                        dhcpyn(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("IP_TYPE").ToString
                    End If
                    If String.IsNullOrWhiteSpace(Dt.Rows(i)("LAYER_ID").ToString) Then
                        layerID(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 0
                    Else
                        layerID(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("LAYER_ID").ToString
                    End If
                    ipadr(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("IPADDRESS").ToString
                    nodeNAME(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("NODE_NAME").ToString
                    nodeNO(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = Dt.Rows(i)("NODE_NO")
                    ' A numbered device with no code left in NODE_LAYOUT gets imgID 0, so
                    ' SET_PanelPIC draws no icon for it; its other values stay loaded.
                    If nodeNO(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) > 0 AndAlso nodeCD(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = "" Then
                        imgID(Dt.Rows(i)("ROW_NO"), Dt.Rows(i)("COLUMN_NO")) = 0
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("ネットワーク情報の設定中に異常終了しました。" & ControlChars.CrLf & ex.Message, "情報設定", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads the icon file for every cell whose imgID is above 0. When rows exist but no cell has
    ''' an icon, it shows a notice and still reports success.
    ''' </summary>
    Private Function SET_PanelPIC()
        Dim cnt As Integer
        If ds.Tables("_NODE_PROP").Rows.Count = 0 Then
            Return True
        Else
            cnt = 0
            Try
                For Count1 As Integer = 0 To 19
                    For Count2 As Integer = 0 To 19
                        If imgID(Count1, Count2) > 0 Then
                            ' The same two-digit file name rule as Paste_Click: 7 loads "07.png".
                            MyPictureBoxes(Count1, Count2).Image = Image.FromFile(picpath & String.Format("{0:d2}", imgID(Count1, Count2)) & ".png")
                            MyPictureBoxes(Count1, Count2).BackColor = Color.White
                            cnt = cnt + 1
                        End If
                    Next
                Next
            Catch ex As Exception
                MessageBox.Show("ネットワーク情報の表示中に異常終了しました。" & ControlChars.CrLf & ex.Message, "情報表示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
            If cnt = 0 Then
                MessageBox.Show("このネットワークには機器が一つも設置されていません。", "情報表示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the input unless it is null, empty or whitespace; in that case it returns "0", the
    ''' Integer 0 converted to a string.
    ''' </summary>
    Private Function DBNULLtoSPACE(ByVal str As String) As String
        Dim ret As String = 0
        If Not String.IsNullOrWhiteSpace(str) Then
            ret = str
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Validates the input, asks before overwriting an existing network, saves, and then reloads
    ''' the place list so that a new place appears in it.
    ''' </summary>
    Private Sub NW_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NW_SAVE.Click
        Dim ret As Boolean = False
        Dim existsNV As Integer = 0
        Dim msg As String = ""
        If InputCheck() = False Then
            Exit Sub
        End If

        existsNV = NODE_VIEW_ExistsCheck()
        ' Any non-zero count, including the -1 returned on a query error, leads to the overwrite
        ' question.
        If existsNV <> 0 Then
            If MessageBox.Show("ネットワークを上書き保存しますか？", "保存確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                Exit Sub
            Else
                msg = "ネットワークの上書き保存が正常終了しました。"
            End If
        End If

        ret = AC_INSERT()
        If ret = False Then
            msg = "ネットワークの保存が失敗しました。"
        Else
            If msg = "" Then
                msg = "ネットワークの保存が正常終了しました。"
            End If
            ' Refilling the place combo selects the "-" entry, so the typed or chosen place text
            ' is saved first and restored afterwards.
            Dim cmbJigyo As String = cmbJIGYOSHO.Text
            cmbSet_cmbJIGYOSHO()
            cmbJIGYOSHO.Text = cmbJigyo
        End If
        MessageBox.Show(msg, "ネットワーク保存", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Replaces the selected network's rows in NODE_VIEW, NODE_LAYOUT and NODE_PROP inside one
    ''' transaction, reusing a single command. Each helper sets the command text and parameters just
    ''' before its ExecuteNonQuery.
    ''' </summary>
    Private Function AC_INSERT()
        Dim AC_cmd As OleDbCommand
        Dim cmbd As ClsComb
        Dim NNAME As String = tbNW_NAME.Text
        Dim AC_Con As New OleDbConnection
        Dim AC_tran As OleDbTransaction = Nothing

        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        AC_Con.ConnectionString = ACconn
        AC_cmd = New OleDbCommand

        Try
            AC_Con.Open()
            AC_cmd.Connection = AC_Con
            AC_tran = AC_Con.BeginTransaction
            AC_cmd.Transaction = AC_tran
            ' Each table is deleted and then reinserted, so a save always replaces the network
            ' completely instead of merging with the old rows.
            Call AC_DEL_NV_NL(AC_cmd, "NODE_VIEW", cmbJIGYOSHO.Text, cmbd.Id)
            AC_cmd.ExecuteNonQuery()

            For count1 As Integer = 0 To 19
                For count2 As Integer = 0 To 19
                    ' All 400 cells are written, empty ones included, which is why loading returns
                    ' one row per grid cell.
                    Call AC_INS_NV(AC_cmd, cmbJIGYOSHO.Text, cmbd.Id, NNAME, count1, count2, imgID(count1, count2), nodeNO(count1, count2))
                    AC_cmd.ExecuteNonQuery()
                Next
            Next

            Call AC_DEL_NV_NL(AC_cmd, "NODE_LAYOUT", cmbJIGYOSHO.Text, cmbd.Id)
            AC_cmd.ExecuteNonQuery()

            For count1 As Integer = 0 To 19
                For count2 As Integer = 0 To 19
                    ' Only device cells (imgID 21 or more) get NODE_LAYOUT rows.
                    If imgID(count1, count2) < 21 Then
                    Else
                        Call AC_INS_NL(AC_cmd, nodeCD(count1, count2), cmbJIGYOSHO.Text, cmbd.Id, nodeNO(count1, count2), parentNO(count1, count2), layerID(count1, count2), ipadr(count1, count2), dhcpyn(count1, count2))
                        AC_cmd.ExecuteNonQuery()
                    End If
                Next
            Next

            ' Property rows for the codes currently on the grid are deleted before they are
            ' reinserted, so the same code does not end up with two rows.
            Call AC_DEL_NP(AC_cmd)
            AC_cmd.ExecuteNonQuery()

            For count1 As Integer = 0 To 19
                For count2 As Integer = 0 To 19
                    ' Cells with division "0" have no properties to store.
                    If div(count1, count2) = "0" Then
                    Else
                        Call AC_INS_NP(AC_cmd, div(count1, count2), nodeCD(count1, count2), nodeNAME(count1, count2), useFLG(count1, count2), exists(count1, count2))
                        AC_cmd.ExecuteNonQuery()
                    End If
                Next
            Next
            AC_tran.Commit()
        Catch ex As Exception
            MessageBox.Show("保存処理中に異常終了しました。:" & ControlChars.CrLf & ex.Message, "ネットワーク情報保存", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' A failed step rolls back every delete and insert, leaving the tables as they were
            ' before the save.
            If AC_tran IsNot Nothing Then AC_tran.Rollback()
            Return False
        Finally
            AC_Con.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds a delete of one network's rows from the named table. The table name is concatenated
    ''' into the SQL, and the callers pass only the literals NODE_VIEW and NODE_LAYOUT.
    ''' </summary>
    Private Sub AC_DEL_NV_NL(ByRef cmd As OleDbCommand, ByVal TN As String, ByVal JC As String, ByVal NC As String)
        Dim SQL As New StringBuilder
        SQL.Append("DELETE FROM " & TN & " ")
        SQL.Append("WHERE PLACE_CODE = ? ")
        SQL.Append("AND   NW_CODE= ?; ")
        cmd.CommandText = SQL.ToString
        ' The shared command still holds the parameters of the previous statement, so they are
        ' cleared first.
        cmd.Parameters.Clear()
        ' If(JC, "") turns a null string into an empty one before it is bound.
        cmd.Parameters.AddWithValue("@PLACE_CODE", If(JC, ""))
        cmd.Parameters.AddWithValue("@NW_CODE", If(NC, ""))
    End Sub

    ''' <summary>
    ''' Sets the command to insert one NODE_VIEW row. Numbers are bound as strings, and the
    ''' parameter order must follow the column list.
    ''' </summary>
    Private Sub AC_INS_NV(ByRef cmd As OleDbCommand, ByVal JC As String, ByVal NC As String, ByVal NNAME As String, ByVal i As Integer, ByVal j As Integer, ByVal IMG As Integer, ByVal NNO As Integer)
        Dim SQL As New StringBuilder
        SQL.Append("INSERT   INTO   NODE_VIEW   ")
        SQL.Append(" (           ")
        SQL.Append("   PLACE_CODE ")
        SQL.Append(" , NW_CODE   ")
        SQL.Append(" , NW_NAME   ")
        SQL.Append(" , ROW_NO    ")
        SQL.Append(" , COLUMN_NO ")
        SQL.Append(" , LAYER_NO  ")
        SQL.Append(" , NODE_NO   )")


        SQL.Append("VALUES ")
        SQL.Append("     ( ")
        SQL.Append("  ?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" );                 ")
        cmd.CommandText = SQL.ToString
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@PLACE_CODE", If(JC, ""))
        cmd.Parameters.AddWithValue("@NW_CODE", If(NC, ""))
        cmd.Parameters.AddWithValue("@NW_NAME", If(NNAME, ""))
        cmd.Parameters.AddWithValue("@ROW_NO", CStr(i))
        cmd.Parameters.AddWithValue("@COLUMN_NO", CStr(j))
        cmd.Parameters.AddWithValue("@LAYER_NO", CStr(IMG))
        cmd.Parameters.AddWithValue("@NODE_NO", CStr(NNO))
    End Sub

    ''' <summary>
    ''' Sets the command to insert one NODE_LAYOUT row for a device cell; the eight parameters are
    ''' bound in column order.
    ''' </summary>
    Private Sub AC_INS_NL(ByRef cmd As OleDbCommand, ByVal NCODE As String, ByVal JC As String, ByVal NC As String, ByVal NNO As Integer, ByVal PN As String, ByVal LI As Integer, ByVal IP As String, ByVal DH As Integer)
        Dim SQL As New StringBuilder
        SQL.Append("INSERT   INTO   NODE_LAYOUT  ")
        SQL.Append(" ( ")
        SQL.Append("   NODE_CODE  ")
        SQL.Append(" , PLACE_CODE ")
        SQL.Append(" , NW_CODE    ")
        SQL.Append(" , NODE_NO    ")
        SQL.Append(" , PARENT_NO  ")
        SQL.Append(" , LAYER_ID   ")
        SQL.Append(" , IPADDRESS  ")
        SQL.Append(" , IP_TYPE    ")
        SQL.Append(" ) ")
        SQL.Append("VALUES ")
        SQL.Append(" ( ")
        SQL.Append("  ?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,? ")
        SQL.Append(" ,?")
        SQL.Append(" );")
        cmd.CommandText = SQL.ToString
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@NODE_CODE", If(NCODE, ""))
        cmd.Parameters.AddWithValue("@PLACE_CODE", If(JC, ""))
        cmd.Parameters.AddWithValue("@NW_CODE", If(NC, ""))
        cmd.Parameters.AddWithValue("@NODE_NO", CStr(NNO))
        cmd.Parameters.AddWithValue("@PARENT_NO", If(PN, ""))
        cmd.Parameters.AddWithValue("@LAYER_ID", CStr(LI))
        cmd.Parameters.AddWithValue("@IPADDRESS", If(IP, ""))
        cmd.Parameters.AddWithValue("@IP_TYPE", CStr(DH))
    End Sub

    ''' <summary>
    ''' Builds DELETE ... WHERE NODE_CODE IN (?, ?, ...) with one placeholder per listed cell, and
    ''' binds each cell's code in the same order.
    ''' </summary>
    Private Sub AC_DEL_NP(ByRef cmd As OleDbCommand)
        Dim SQL As New StringBuilder
        cmd.Parameters.Clear()
        SQL.Append("DELETE FROM NODE_PROP  ")
        SQL.Append("WHERE  NODE_CODE IN( ")
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                ' A cell is listed when its division is non-zero, or when it lies in row 19 or
                ' column 19; this way cell (19,19) is always reached and closes the list.
                If div(count1, count2) = 0 AndAlso count1 <> 19 AndAlso count2 <> 19 Then
                Else
                    SQL.Append("?")
                    cmd.Parameters.AddWithValue("@NODE_CODE", If(nodeCD(count1, count2), ""))
                    ' Only the last cell writes ");"; every other listed cell writes a comma, so
                    ' the list is always properly closed.
                    If count1 = 19 AndAlso count2 = 19 Then
                        SQL.Append(");")
                    Else
                        SQL.Append(",")
                    End If
                End If
            Next
        Next
        cmd.CommandText = SQL.ToString
    End Sub

    ''' <summary>
    ''' Sets the command to insert one NODE_PROP row. The division and flags are bound as strings in
    ''' column order.
    ''' </summary>
    Private Sub AC_INS_NP(ByRef cmd As OleDbCommand, ByVal DIVISION As String, ByVal NCODE As String, ByVal NNAME As String, ByVal UF As Integer, ByVal EXS As Integer)
        Dim SQL As New StringBuilder
        SQL.Append("INSERT   INTO   NODE_PROP  ")
        SQL.Append(" (             ")
        SQL.Append("   DIVISION    ")
        SQL.Append(" , NODE_CODE   ")
        SQL.Append(" , NODE_NAME   ")
        SQL.Append(" , USE_FLG     ")
        SQL.Append(" , EXISTS_FLG  ")
        SQL.Append(" ) ")
        SQL.Append("VALUES ")
        SQL.Append(" (  ")
        SQL.Append("  ?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ,?")
        SQL.Append(" ); ")
        cmd.CommandText = SQL.ToString
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@DIVISION", If(DIVISION, ""))
        cmd.Parameters.AddWithValue("@NODE_CODE", If(NCODE, ""))
        cmd.Parameters.AddWithValue("@NODE_NAME", If(NNAME, ""))
        cmd.Parameters.AddWithValue("@USE_FLG", CStr(UF))
        cmd.Parameters.AddWithValue("@EXISTS_FLG", CStr(EXS))
    End Sub

    Private Sub NW_SAVE_PATH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NW_SAVE_PATH.Click
        ' The settings dialog is opened only when config.ini exists in the startup folder.
        If Not File.Exists(rootpath & "\config.ini") Then
            MessageBox.Show("設定ファイルが見つかりません。" & ControlChars.CrLf & "実行フォルダ内に""config.ini""があるか確認してください。", "保存先設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim Frm As New FormSVDBPath
        Try
            Frm.ShowDialog(Owner)
        Catch ex As Exception
            MessageBox.Show("異常終了しました。" & ControlChars.CrLf & ex.Message, "保存先設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CLOSE_MENU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CLOSE_MENU.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the property dialog for the selected cell, passing its array values, the connection
    ''' string and the current place and network. Cells with division "0" are ignored.
    ''' </summary>
    Private Sub PropMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropMenuItem.Click
        Dim cmbd As ClsComb
        Dim PropFrm As New FormProp
        Dim strs() As String = sPBox.Split(",")
        If div(strs(0), strs(1)) = "0" Then
            Exit Sub
        End If
        PropFrm.ACCON = ACconn
        PropFrm.RowNO = strs(0)
        PropFrm.ColNO = strs(1)
        PropFrm.ND_CD = nodeCD(strs(0), strs(1))
        PropFrm.PLC_CD = cmbJIGYOSHO.Text
        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        PropFrm.NW_CD = cmbd.Id
        PropFrm.DIV = div(strs(0), strs(1))
        PropFrm.ND_NAME = nodeNAME(strs(0), strs(1))
        PropFrm.USE_FLG = useFLG(strs(0), strs(1))
        PropFrm.EXISTS = exists(strs(0), strs(1))
        PropFrm.PARENT_NO = parentNO(strs(0), strs(1))
        PropFrm.LAYER_NO = layerID(strs(0), strs(1))
        PropFrm.IP_ADR = ipadr(strs(0), strs(1))
        PropFrm.IP_TYPE = dhcpyn(strs(0), strs(1))

        Try
            PropFrm.ShowDialog(Owner)
        Catch ex As Exception
            MessageBox.Show("異常終了しました。" & ControlChars.CrLf & ex.Message, "プロパティエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CellDelMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CellDelMenuItem.Click
        Call selectCellDelete()
    End Sub

    Private Sub CONCHECKMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CONCHECKMenuItem.Click
        Call PING_SINGLE()
    End Sub

    ''' <summary>
    ''' Pings the selected device once and retries up to twice. The cell turns red when no attempt
    ''' gets a reply, and every result ends in a message box.
    ''' </summary>
    Public Sub PING_SINGLE()
        Dim strs() As String = sPBox.Split(",")
        Dim ip As String = ipadr(strs(0), strs(1))
        Dim dhcp As Integer = dhcpyn(strs(0), strs(1))
        ' The local div hides the field of the same name, so Me.div is needed to read the array.
        Dim div As String = Me.div(strs(0), strs(1))
        Dim ret As Integer = 0
        Dim ComStr As String = ""
        Dim tmpstr As String = ""
        Dim Conflg As String = ""
        If div = 0 Then
            Exit Sub
        ElseIf div > 0 AndAlso ip = "" AndAlso dhcp = 1 Then
            tmpstr = tmpstr & "選択中の機器にはIPアドレスが設定されていません。"
        ElseIf div > 0 AndAlso ip = "" AndAlso dhcp = 0 Then
            tmpstr = tmpstr & "選択中の機器はIPアドレスが自動取得に設定されています。" & ControlChars.CrLf & _
                              "通信状態を確認するには、「一斉確認」画面から操作してください。"
        End If
        If tmpstr <> "" Then
            MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
            MessageBox.Show(tmpstr, "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' One echo request with a 16-byte payload, a TTL of 8 and a 500 ms timeout.
        ComStr = "ping -n 1 -l 16 -i 8 -w 500 " & ip
        Conflg = fncRunCmd(ComStr)
        ' Success is detected by matching the Japanese summary line of the Windows ping output.
        ' Any other text, including the "×" that fncRunCmd returns on error, counts as a failure.
        If Conflg.Contains("パケット数: 送信 = 1、受信 = 1、損失 = 0 (0% の損失)") Then
            MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
            If nodeCD(strs(0), strs(1)) <> "" Then
                tmpstr = tmpstr & nodeCD(strs(0), strs(1)) & "(" & ip & ")　の通信状態は正常です。" & ControlChars.CrLf
            Else
                tmpstr = tmpstr & "選択中の機器の通信状態は正常です。" & ControlChars.CrLf
            End If
        Else
            ' Up to two more attempts are made, stopping as soon as one of them matches the reply
            ' summary.
            For i As Integer = 0 To 1
                If ret = 1 Then
                    Exit For
                End If
                Conflg = fncRunCmd(ComStr)
                If Conflg.Contains("送信 = 1、受信 = 1、損失 = 0 (0% の損失)") Then
                    ret = ret + 1
                End If
            Next
            If ret = 1 Then
                MyPictureBoxes(strs(0), strs(1)).BackColor = Color.White
                If nodeCD(strs(0), strs(1)) <> "" Then
                    tmpstr = tmpstr & nodeCD(strs(0), strs(1)) & "(" & ip & ")　の通信状態は正常です。" & ControlChars.CrLf
                Else
                    tmpstr = tmpstr & "選択中の機器の通信状態は正常です。" & ControlChars.CrLf
                End If
            Else
                MyPictureBoxes(strs(0), strs(1)).BackColor = Color.Red
                If nodeCD(strs(0), strs(1)) <> "" Then
                    tmpstr = tmpstr & nodeCD(strs(0), strs(1)) & "(" & ip & ")　の通信状態が確認出来ませんでした。" & ControlChars.CrLf
                Else
                    tmpstr = tmpstr & "選択中の機器の通信状態が確認出来ませんでした。" & ControlChars.CrLf
                End If
            End If
        End If
        MessageBox.Show(tmpstr, "通信確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Opens the status form for the whole network, but only when at least one device is placed and
    ''' every placed device has a code.
    ''' </summary>
    Private Sub CONCHECKALLMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CONCHECKALLMenuItem.Click
        Dim CON_FRM As FormStatus
        Dim cnt As Integer = 0
        Dim ret As Integer
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                If div(count1, count2) > 0 Then
                    cnt = cnt + 1
                End If
            Next
        Next

        If cnt = 0 Then
            MessageBox.Show("機器が一台も設置されていないため、通信確認できません。", "一斉確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ret = 0
        For count1 As Integer = 0 To 19
            For count2 As Integer = 0 To 19
                If div(count1, count2) > 0 AndAlso nodeCD(count1, count2) = "" Then
                    ret = ret + 1
                End If
            Next
        Next

        If ret > 0 Then
            MessageBox.Show("機器コードが未設定の機器が存在するため、通信確認できません。", "一斉確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        CON_FRM = New FormStatus
        Dim cmbd As ClsComb
        CON_FRM.PLC_CD = cmbJIGYOSHO.Text
        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        CON_FRM.NW_CD = cmbd.Id

        Try
            CON_FRM.ShowDialog(Owner)
        Catch ex As Exception
            MessageBox.Show("異常終了しました。" & ControlChars.CrLf & ex.Message, "一斉確認エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MANUALMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MANUALMenuItem.Click
        Try
            ' Process.Start opens the PDF with whatever program the shell associates with the file
            ' type.
            System.Diagnostics.Process.Start(rootpath & "\DOC\M_NWKanri.pdf")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ヘルプメニュー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub VerInfoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerInfoMenuItem.Click
        Try
            Dim frm As New frm_Version
            frm.Owner = Me
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ヘルプメニュー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a command line through the shell named by ComSpec with /c and returns its standard
    ''' output, or "×" if the text contains any shell special character or the process fails.
    ''' </summary>
    Private Function fncRunCmd(ByRef strCommand As String) As String
        Dim objP As New Process()
        Dim strResult As String = ""
        Dim strArguments As String
        ' The rejected characters are & | < > ^ " % ( ) and CR/LF; a ping to an address never
        ' contains them.
        If strCommand.IndexOfAny(("&|<>^""%()" & vbCr & vbLf).ToCharArray()) >= 0 Then
            Return "×"
        End If
        Try
            objP.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
            objP.StartInfo.UseShellExecute = False
            objP.StartInfo.RedirectStandardOutput = True
            objP.StartInfo.RedirectStandardInput = False
            objP.StartInfo.CreateNoWindow = True


            strArguments = "/c " & strCommand & " "
            objP.StartInfo.Arguments = strArguments
            objP.Start()


            ' All of the output is read before WaitForExit, so the child process cannot block on a
            ' full output pipe while this method waits for it.
            strResult = objP.StandardOutput.ReadToEnd()


            objP.WaitForExit()
            objP.Close()

        Catch ex As Exception
            Return "×"
        End Try


        Return strResult
    End Function

    ''' <summary>
    ''' Validates the grid, builds _genCSV from it, and writes it to a file the user chooses; each
    ''' stage stops the export with a message when it fails.
    ''' </summary>
    Private Sub outCSVMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outCSVMenuItem.Click
        If InputCheck() = False Then
            MessageBox.Show("CSV出力に失敗しました。", "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If genOutData() = False Then
            MessageBox.Show("CSV出力に失敗しました。", "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else

            If OutputCSV(ds.Tables("_genCSV")) = False Then
                Exit Sub
            Else
                MessageBox.Show("CSV出力が完了しました。", "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a nine-column table with one row per device cell (division not 0), turning codes into
    ''' labels: divisions 1 to 5, dhcpyn 1/0, useFLG 1/0 and exists 1/0.
    ''' </summary>
    Private Function genOutData() As Boolean
        If ds.Tables.Contains("_genCSV") Then
            ds.Tables.Remove("_genCSV")
        End If
        Dim strType As Type = GetType(String)
        Dim intType As Type = GetType(Integer)
        ds.Tables.Add("_genCSV")
        ds.Tables("_genCSV").Columns.Add("機器番号", intType)
        ds.Tables("_genCSV").Columns.Add("機器名", strType)
        ds.Tables("_genCSV").Columns.Add("機器種別", strType)
        ds.Tables("_genCSV").Columns.Add("親機器番号", intType)
        ds.Tables("_genCSV").Columns.Add("階層番号", intType)
        ds.Tables("_genCSV").Columns.Add("IPアドレス取得方法", strType)
        ds.Tables("_genCSV").Columns.Add("IPアドレス", strType)
        ds.Tables("_genCSV").Columns.Add("使用", strType)
        ds.Tables("_genCSV").Columns.Add("存在", strType)

        Try
            For count1 As Integer = 0 To 19
                For count2 As Integer = 0 To 19
                    If div(count1, count2) = 0 Then
                    Else
                        Dim Row1 As DataRow = ds.Tables("_genCSV").NewRow
                        Row1("機器番号") = nodeNO(count1, count2)
                        Row1("機器名") = nodeCD(count1, count2)
                        ' A division outside 1 to 5 matches no case, and the type column stays
                        ' empty.
                        Select Case div(count1, count2)
                            Case "1"
                                Row1("機器種別") = "PC"
                            Case "2"
                                Row1("機器種別") = "サーバー"
                            Case "3"
                                Row1("機器種別") = "プリンター"
                            Case "4"
                                Row1("機器種別") = "Wi-fiルーター"
                            Case "5"
                                Row1("機器種別") = "ルーター"
                        End Select
                        ' parentNO is a string placed in an Integer column; a non-numeric value
                        ' throws and goes to the catch.
                        Row1("親機器番号") = parentNO(count1, count2)
                        Row1("階層番号") = layerID(count1, count2)
                        Select Case dhcpyn(count1, count2)
                            Case 1
                                Row1("IPアドレス取得方法") = "固定"
                            Case 0
                                Row1("IPアドレス取得方法") = "自動取得"
                        End Select
                        Row1("IPアドレス") = ipadr(count1, count2)
                        Select Case useFLG(count1, count2)
                            Case 1
                                Row1("使用") = "使用中"
                            Case 0
                                Row1("使用") = "未使用"
                        End Select
                        Select Case exists(count1, count2)
                            Case 1
                                Row1("存在") = "存在する"
                            Case 0
                                Row1("存在") = "存在しない"
                        End Select
                        ds.Tables("_genCSV").Rows.Add(Row1)
                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show("CSV出力データ作成中に異常終了しました。" & ControlChars.CrLf & ex.Message, "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the table as comma-separated text. Every header and value is wrapped in double
    ''' quotes, and each line ends with CRLF after its last column.
    ''' </summary>
    Private Function OutputCSV(ByVal OutDS As DataTable) As Boolean
        Dim er As Encoding = Encoding.GetEncoding("UTF-8")
        Dim strs As String
        Dim cmbd As ClsComb
        Dim sb As New System.Text.StringBuilder

        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        ' The suggested name is the place text, the network Id as a number in parentheses, and a
        ' fixed suffix ending in .csv.
        SaveFileDialog1.FileName = cmbJIGYOSHO.Text & "(" & CInt(cmbd.Id) & ")機器リスト.csv"
        SaveFileDialog1.Filter = "CSVファイル(*.csv) |*.csv"
        SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        ' An empty table is reported before the save dialog opens, so no empty file is created.
        If OutDS.Rows.Count = 0 Then
            MessageBox.Show("出力できるデータがありません。", "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Else
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
                Return False
            End If
            Try
                For count1 As Integer = 0 To OutDS.Columns.Count - 1
                    Select Case count1
                        Case 0
                            sb.Append("""" & OutDS.Columns(count1).ColumnName.ToString & """")
                        Case OutDS.Columns.Count - 1
                            sb.Append("," & """" & OutDS.Columns(count1).ColumnName.ToString & """" & vbCrLf)
                        Case Else
                            sb.Append("," & """" & OutDS.Columns(count1).ColumnName.ToString & """")
                    End Select
                Next

                For count1 As Integer = 0 To OutDS.Rows.Count - 1
                    For count2 As Integer = 0 To OutDS.Columns.Count - 1
                        Select Case count2
                            Case 0
                                sb.Append("""" & OutDS.Rows(count1)(count2) & """")
                            Case OutDS.Columns.Count - 1
                                sb.Append("," & """" & OutDS.Rows(count1)(count2) & """" & vbCrLf)
                            Case Else
                                sb.Append("," & """" & OutDS.Rows(count1)(count2) & """")
                        End Select
                    Next
                Next

                strs = SaveFileDialog1.FileName
                Dim sw As System.IO.StreamWriter
                ' False means an existing file is overwritten, not appended to; the text is
                ' written as UTF-8.
                sw = New System.IO.StreamWriter(strs, False, er)
                sw.Write(sb.ToString)
                sw.Dispose()
            Catch ex As Exception
                MessageBox.Show("CSV出力中に異常終了しました。" & ControlChars.CrLf & ex.Message, "CSV出力", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rejects forbidden characters in the typed place, resetting it to "-". Otherwise it loads the
    ''' network for the typed text when Enter is pressed or when the text prefixes a list item after
    ''' the "-" entry.
    ''' </summary>
    Private Sub cmbJIGYOSHO_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbJIGYOSHO.KeyUp
        Dim errmsg As String = ""
        If cmbJIGYOSHO.Text.Contains("'") Then
            errmsg = errmsg & "場所名に[ ' ]を含めることはできません。" & ControlChars.CrLf
        End If
        If cmbJIGYOSHO.Text.Contains(";") Then
            errmsg = errmsg & "場所名に[ ; ]を含めることはできません。" & ControlChars.CrLf
        End If
        If cmbJIGYOSHO.Text.Contains("--") Then
            errmsg = errmsg & "場所名に[ -- ]を含めることはできません。" & ControlChars.CrLf
        End If
        If Not errmsg = "" Then
            MessageBox.Show(errmsg, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbJIGYOSHO.Text = "-"
            Call ReSetProp()
            Exit Sub
        End If
        If e.KeyData = Keys.Enter Then
            cmbFLG = True
        ElseIf Not cmbJIGYOSHO.FindString(cmbJIGYOSHO.Text) > 0 Then
            cmbFLG = False
            Call ReSetProp()
        Else
            cmbFLG = True
        End If
        If cmbFLG = True Then
            ' cmbFLG True makes the selection handler keep the typed text, and the flag is set
            ' back to False right after the load.
            Call cmbJIGYOSHO_SelectionChangeCommitted(Nothing, Nothing)
            cmbFLG = False
        End If
    End Sub

    Private Sub cmbJIGYOSHO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJIGYOSHO.TextChanged
        Dim errmsg As String = ""
        If cmbJIGYOSHO.Text.Contains("'") Then
            errmsg = errmsg & "場所名に[ ' ]を含めることはできません。" & ControlChars.CrLf
        End If
        If cmbJIGYOSHO.Text.Contains(";") Then
            errmsg = errmsg & "場所名に[ ; ]を含めることはできません。" & ControlChars.CrLf
        End If
        If cmbJIGYOSHO.Text.Contains("--") Then
            errmsg = errmsg & "場所名に[ -- ]を含めることはできません。" & ControlChars.CrLf
        End If
        If Not errmsg = "" Then
            MessageBox.Show(errmsg, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting "-" raises TextChanged again, and that second pass finds no forbidden
            ' character.
            cmbJIGYOSHO.Text = "-"
            Call ReSetProp()
        End If
    End Sub

    Private Sub NW_DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NW_DEL.Click
        If MessageBox.Show("選択中のネットワークを削除しますか?", "ネットワーク削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
            Exit Sub
        Else
            ' Rows are deleted unless the network is known to be missing from NODE_VIEW; the grid,
            ' place list and message are reset either way.
            If NODE_VIEW_ExistsCheck() <> 0 Then
                If AC_DELETE() = False Then
                    MessageBox.Show("ネットワークの削除に失敗しました。", "ネットワーク削除", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The cached query result is dropped so that it cannot be reused for the deleted
                ' network.
                If ds.Tables.Contains("_NODE_PROP") Then
                    ds.Tables.Remove("_NODE_PROP")
                End If
            End If
            Call ReSetProp()
            ' The place list is reloaded because a deleted network may have been the last one for
            ' its place.
            Call cmbSet_cmbJIGYOSHO()
            cmbJIGYOSHO.Text = "-"
            MessageBox.Show("ネットワークを削除しました。", "ネットワーク削除", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected network's NODE_VIEW and NODE_LAYOUT rows and the NODE_PROP rows of the
    ''' device codes, all inside one transaction that is rolled back on any error.
    ''' </summary>
    Private Function AC_DELETE()
        Dim AC_cmd As OleDbCommand
        Dim cmbd As ClsComb
        Dim AC_Con As New OleDbConnection
        Dim AC_tran As OleDbTransaction = Nothing

        cmbd = cmbNWCode.Items(cmbNWCode.SelectedIndex)
        AC_Con.ConnectionString = ACconn
        AC_cmd = New OleDbCommand

        Try
            AC_Con.Open()
            AC_cmd.Connection = AC_Con
            AC_tran = AC_Con.BeginTransaction
            AC_cmd.Transaction = AC_tran
            Call AC_DEL_NV_NL(AC_cmd, "NODE_VIEW", cmbJIGYOSHO.Text, cmbd.Id)
            AC_cmd.ExecuteNonQuery()

            Call AC_DEL_NV_NL(AC_cmd, "NODE_LAYOUT", cmbJIGYOSHO.Text, cmbd.Id)
            AC_cmd.ExecuteNonQuery()

            ' The NODE_PROP codes come from the grid in memory, so the property rows deleted are
            ' those of the devices currently shown.
            Call AC_DEL_NP(AC_cmd)
            AC_cmd.ExecuteNonQuery()

            AC_tran.Commit()
        Catch ex As Exception
            MessageBox.Show("保存処理中に異常終了しました。:" & ControlChars.CrLf & ex.Message, "ネットワーク情報保存", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If AC_tran IsNot Nothing Then AC_tran.Rollback()
            Return False
        Finally
            AC_Con.Close()
        End Try
        Return True
    End Function
End Class
