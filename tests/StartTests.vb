Public Class StartTests
    ' The start makes frmMian the main form, whose Load meets the licence check: the stand-in
    ' refuses every level, so the program stops at the licence message.
    <Fact>
    Public Sub MainFormLoadStopsAtLicenceRefusal()
        Dim pApp As New BulkDE.My.MyApplication
        GetType(BulkDE.My.MyApplication).GetMethod("OnCreateMainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pApp, Nothing)
        Dim pForm As BulkDE.frmMian = GetType(BulkDE.My.MyApplication).GetProperty("MainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pApp)
        Dim ex As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() Press(pForm, "OnLoad"))
        Assert.Equal("Failed to initialize ArcObjects.  Check license authorization.  esriStatus =esriLicenseNotLicensed", ex.Message)
        Assert.Empty(pForm.cbxDataset.Items)
    End Sub
End Class
