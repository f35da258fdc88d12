''' <summary>
''' Places two devices and a decoration, moves one device by cut and paste from the right-click
''' menu, then deletes it, checking the arrays and the cell pictures at each step.
''' </summary>
Public Class LayoutTests
    <Fact>
    Public Sub IconsBecomeDevicesAndMoveByCutAndPaste()
        Using ui As New Ui()
            Dim m = ui.Main
            ui.Drop(21, 0, 1)
            ui.Drop(25, 0, 2)
            ui.Drop(1, 1, 1)
            Assert.Equal({21, 25, 1}, {m.imgID(0, 1), m.imgID(0, 2), m.imgID(1, 1)})
            Assert.Equal({"1", "5", "0"}, {m.div(0, 1), m.div(0, 2), m.div(1, 1)})
            Assert.Equal({1, 2, 0}, {m.nodeNO(0, 1), m.nodeNO(0, 2), m.nodeNO(1, 1)})
            Assert.Equal(1, m.dhcpyn(0, 2))

            ui.Click(0, 1, MouseButtons.Right)
            m.CutPasteTool.PerformClick()
            Assert.Equal(0, m.imgID(0, 1))
            Assert.Null(ui.Cell(0, 1).Image)

            ' After a cut, a right-click on an empty cell turns the menu item into paste; the
            ' pasted device keeps its number 1.
            ui.Click(3, 4, MouseButtons.Right)
            Assert.Equal("貼り付け", m.CutPasteTool.Text)
            m.CutPasteTool.PerformClick()
            Assert.Equal({21, 1}, {m.imgID(3, 4), m.nodeNO(3, 4)})
            Assert.NotNull(ui.Cell(3, 4).Image)

            ui.Click(3, 4)
            m.CellDelMenuItem.PerformClick()
            Assert.Equal({0, 0}, {m.imgID(3, 4), m.nodeNO(3, 4)})
            Assert.Null(ui.Cell(3, 4).Image)
            Assert.Empty(ui.Messages)
        End Using
    End Sub
End Class
