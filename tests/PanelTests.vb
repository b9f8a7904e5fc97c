''' <summary>
''' Drives the panels through the panel list and through mouse events raised on their captions,
''' collapse labels and edges, then starts a second form to check that position, size, collapsed
''' state and closing were kept. The first form's final state, MIP collapsed and EFIS closed, is
''' what the second start must restore.
''' </summary>
Public Class PanelTests
    <Fact>
    Public Sub PanelListShowsHidesAndDescribes()
        Using f As Form1 = StartForm()
            Dim List As CheckedListBox = f.wpnl_List.lb_Panels
            ' Unchecking an item hides its panel and checking shows it again; selecting an item
            ' puts that panel's help text into lbl_Help.
            Dim Index As Integer = List.Items.IndexOf(f.WndPanelMap1)
            List.SetItemChecked(Index, False)
            Assert.False(f.WndPanelMap1.Visible)
            List.SetItemChecked(Index, True)
            Assert.True(f.WndPanelMap1.Visible)
            List.SelectedIndex = List.Items.IndexOf(f.wpnl_EFIS_Panel)
            Assert.Equal("EFIS Panel - shows EFIS controls and allows to manipulate them", f.wpnl_List.lbl_Help.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PanelsCollapseCloseMoveResizeAndComeBackAtTheNextStart()
        Dim Left, Top, Width As Integer
        Using f As Form1 = StartForm()
            Dim P As WndPanel = f.wpnl_MIP_Panel
            Dim Height As Integer = P.Height
            Dim Controls As Integer = f.Controls.Count
            ' A click on the up/down label collapses the panel to its caption height plus 4, and a
            ' second click restores the old height.
            Raise(P.lbl_c_UpDn, "OnClick", EventArgs.Empty)
            Assert.Equal(P.pnl_Caption.Height + 4, P.Height)
            Raise(P.lbl_c_UpDn, "OnClick", EventArgs.Empty)
            Assert.Equal(Height, P.Height)
            ' Drag the caption 40 right and 20 down.
            Left = P.Left + 40 : Top = P.Top + 20
            ' Mouse down at 5, 5 and up at 45, 25 move the panel by the difference, 40 right and
            ' 20 down.
            Raise(P.lbl_c_Caption, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Raise(P.lbl_c_Caption, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 45, 25, 0))
            Raise(P.lbl_c_Caption, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 45, 25, 0))
            Assert.Equal(Left, P.Left)
            Assert.Equal(Top, P.Top)
            ' Drag the right edge 30 further.
            Width = P.Width + 30
            ' A move without a button 2 pixels inside the right edge comes before the press;
            ' dragging from there to 30 past it widens the panel by 30.
            Raise(P.pnl_Main, "OnMouseEnter", EventArgs.Empty)
            Raise(P.pnl_Main, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, P.Width - 2, 40, 0))
            Raise(P.pnl_Main, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, P.Width - 2, 40, 0))
            Raise(P.pnl_Main, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, P.Width + 28, 40, 0))
            Raise(P.pnl_Main, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, P.Width + 28, 40, 0))
            Assert.Equal(Width, P.Width)
            ' The outlines that followed the mouse are gone.
            Assert.Equal(Controls, f.Controls.Count)
            Raise(P.lbl_c_UpDn, "OnClick", EventArgs.Empty)
            Raise(f.wpnl_EFIS_Panel.lbl_c_Close, "OnClick", EventArgs.Empty)
            Assert.False(f.wpnl_EFIS_Panel.Visible)
        End Using
        Using f As Form1 = StartForm(True)
            Try
                ' Mono scales the whole form, the restored bounds with it, by the font's factor.
                Dim Factor As Double = f.ClientSize.Width / 872
                Assert.InRange(f.wpnl_MIP_Panel.Left, Left * Factor - 2, Left * Factor + 2)
                Assert.InRange(f.wpnl_MIP_Panel.Top, Top * f.ClientSize.Height / 533 - 2, Top * f.ClientSize.Height / 533 + 2)
                Assert.Equal(WndPanel.enumUpDn.Up, f.wpnl_MIP_Panel.UpDown)
                Assert.False(f.wpnl_EFIS_Panel.Visible)
                Assert.False(f.wpnl_List.lb_Panels.GetItemChecked(f.wpnl_List.lb_Panels.Items.IndexOf(f.wpnl_EFIS_Panel)))
                ' The width is checked after the panel is expanded again.
                f.wpnl_MIP_Panel.UpDown = WndPanel.enumUpDn.Down
                Assert.InRange(f.wpnl_MIP_Panel.Width, Width * Factor - 2, Width * Factor + 2)
            Finally
                ' Reopening EFIS keeps its closed state from carrying into forms started by later
                ' tests.
                f.wpnl_EFIS_Panel.ShowMe()
            End Try
        End Using
    End Sub
End Class
