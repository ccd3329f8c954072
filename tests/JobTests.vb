''' <summary>
''' Each job started as the CAD system starts it, through the stand-in host, while a timer ticking in
''' the modal windows' loops plays the user.
''' </summary>
Public Class JobTests
    Private ReadOnly shown As New List(Of String)

    Private Sub RunMacro(ByVal doc As ModelDoc2, ByVal ParamArray names As String())
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub() Answer(names)
            timer.Start()
            Host.Run(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConfigBuildervbproj.dll"), New SldWorks With {.ActiveDoc = doc})
        End Using
    End Sub

    ''' <summary>
    ''' Answers the window on top: the Configuration Builder gets the names typed and its button
    ''' clicked once, then is closed; a message box is noted by its caption and closed.
    ''' </summary>
    Private Sub Answer(ByVal names As String())
        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
        If top Is Nothing Then
            Return
        ElseIf top.Text = "Configuration Builder" AndAlso Not shown.Contains(top.Text) Then
            For Each name As String In names
                top.Controls.OfType(Of DataGridView)().Single().Rows.Add(name)
            Next
            Dim button As Button = top.Controls.OfType(Of Button)().Single()
            top.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
        Else
            top.Close()
        End If
        If Not shown.Contains(top.Text) Then shown.Add(top.Text)
    End Sub

    <Fact>
    Public Sub AddsEachGridRowToAPart()
        Dim part As New ModelDoc2(swDocumentTypes_e.swDocPART)
        RunMacro(part, "Red", "Blue")
        Assert.Equal({"Configuration Builder", "Operations Complete..."}, shown)
        Assert.Equal({"Default", "Red", "Blue"}, part.ConfigurationNames)
    End Sub

    <Fact>
    Public Sub StopsWithNoDocumentOpen()
        RunMacro(Nothing)
        Assert.Equal({"ActiveDoc is NULL..."}, shown)
    End Sub

    <Fact>
    Public Sub RefusesADrawing()
        Dim drawing As New ModelDoc2(swDocumentTypes_e.swDocDRAWING)
        RunMacro(drawing)
        Assert.Equal({"Drawings Not Allowed..."}, shown)
        Assert.Equal({"Default"}, drawing.ConfigurationNames)
    End Sub
End Class
