Imports AutoUpdate

Public Class StartTests

    ''' <summary>
    ''' With no argument StartForm is expected to give frmiserv, as "iserv" does, so the first two
    ''' rows pin the default window.
    ''' </summary>
    <Theory>
    <InlineData(GetType(frmiserv))>
    <InlineData(GetType(frmiserv), "iserv")>
    <InlineData(GetType(frmiss), "iss")>
    <InlineData(GetType(frmissod), "issod")>
    Public Sub EachWindowOpensWithItsImagesAndIcon(ByVal window As Type, ByVal ParamArray args As String())
        Using form As Form = AutoUpdate.My.MyApplication.StartForm(args)
            Assert.IsType(window, form)
            form.Show()
            Application.DoEvents()
            Assert.True(form.Visible)
            Assert.NotNull(form.Icon)
            For Each name In {"bttnCheckVersion", "bttnDownload", "bttnUpdate", "Label3"}
                ' Find searches nested controls too, and the cast to Object binds Image late, so
                ' one check covers the buttons and the label alike.
                Assert.NotNull(CType(form.Controls.Find(name, True)(0), Object).Image)
            Next
        End Using
    End Sub
End Class
