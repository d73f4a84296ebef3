<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Sub OpensAtStepOneWithADriveNodeEach()
        Dim form = Wizard.Open()
        Try
            Assert.Equal("Step 1: Select the Cell Image.", form.lblStage.Text)
            ' Assert.Equal compares the arrays element by element, so each logical drive must have
            ' exactly one root node, in the same order.
            Assert.Equal(Environment.GetLogicalDrives(), form.trvDirectories.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            Assert.False(form.btnPrevious.Enabled)
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
