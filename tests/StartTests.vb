' The tests share the program's globals and open real windows, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsWithTablesAndFormulaInPlace()
        ' The loaders are called first so that a failure shows here and not in Load's message box.
        set_wdicstring() : set_idicstring() : set_adicstring()
        Assert.Equal(0, read_wdic_light())
        Assert.Equal(0, read_idic_light())
        Assert.Equal(0, read_abbdic_light())
        Dim f As New frmReadLight
        Try
            Assert.True(f.Visible)
            Assert.Equal("Warning!(frmReadLight)", g_message)
            Assert.Equal(1054, g_maxidicstring)
            Assert.True(g_maxwdicstring > 0 And g_maxadicstring > 0)
            Assert.Equal(g_regtext(0), g_txteval1)
            Assert.Equal(g_regtrans(0), g_txteval2)
            Assert.True(g_cteval)
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
