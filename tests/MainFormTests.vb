''' <summary>
''' Starts the main form and checks that its panel list holds 14 entries, among them the captions of
''' the eleven panels named here, and that the EFIS panel's VisualControls and ELDADEX are both set.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub EveryPanelJoinsThePanelList()
        Using f As Form1 = StartForm()
            Dim Captions As New List(Of String)
            For Each p As WndPanel In f.wpnl_List.lb_Panels.Items
                Captions.Add(p.Caption)
            Next
            Assert.Equal(14, Captions.Count)
            For Each Panel As WndPanel In New WndPanel() {f.wpnl_MCP_Panel, f.wpnl_EFIS_Panel, f.wpnl_MIP_Panel, f.wpnl_RADIO_Panel, f.wpnl_CTRL_Panel, _
                    f.wpnl_MCP_Data, f.wpnl_EFIS_Data, f.wpnl_MIP_Data, f.wpnl_RADIO_Data, f.wpnl_AIR_Data, f.wpnl_CTRL_Data}
                Assert.Contains(Panel.Caption, Captions)
            Next
            Assert.NotNull(f.wpnl_EFIS_Panel.VisualControls)
            Assert.NotNull(f.wpnl_EFIS_Panel.ELDADEX)
        End Using
    End Sub
End Class
