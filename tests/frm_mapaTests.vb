' One class, so that xunit runs these one at a time: they share the working directory.
Public Class frm_mapaTests

    ''' <summary>
    ''' Absolute path that the program writes its window settings to and reads them from. Unlike the
    ''' working directory, it is the same for every test, so one test can find the file another
    ''' left.
    ''' </summary>
    Const guardado As String = "c:\docs\temp\browser.txt"

    Dim titulo As String
    Dim marco As Rectangle

    Public Sub New()
        ' xunit builds a new instance for each fact, so each test gets its own fresh random folder
        ' under the temp path as working directory.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    End Sub

    ' Starts browser.exe's entry point with these arguments on an STA thread, notes the open window,
    ' runs antes on its thread, closes it as a user would and returns the file it saved.
    Private Function Ejecuta(args() As String, Optional antes As Action(Of Form) = Nothing) As String
        ' Main takes a String array, so args is wrapped as the single element of the parameter
        ' array.
        Dim hilo As New Threading.Thread(Sub() GetType(frm_mapa).Assembly.EntryPoint.Invoke(Nothing, New Object() {args}))
        Dim ventana As Form = Nothing
        ' Windows Forms needs an STA thread, and the apartment state can only be set before Start.
        hilo.SetApartmentState(Threading.ApartmentState.STA)
        hilo.Start()
        ' InvokeRequired is true here only once the form's handle exists on the other thread.
        ' Polling every 100 ms, the assert stops the wait if Main returned without showing a form.
        Do While ventana Is Nothing OrElse Not ventana.InvokeRequired
            Assert.True(hilo.IsAlive, "the program ended before its window opened")
            Threading.Thread.Sleep(100)
            If Application.OpenForms.Count > 0 Then ventana = Application.OpenForms(0)
        Loop
        ' Invoke blocks until the delegate finishes on the form's thread, so titulo and marco are
        ' set before Join.
        ventana.Invoke(Sub()
                           titulo = ventana.Text
                           marco = ventana.Bounds
                           If antes IsNot Nothing Then antes(ventana)
                           ventana.Close()
                       End Sub)
        Assert.True(hilo.Join(10000), "the program did not end when its window closed")
        Return IO.File.ReadAllText(guardado)
    End Function

    Private Sub Guarda(contenido As String)
        IO.File.WriteAllText(guardado, contenido)
    End Sub

    <Fact>
    Public Sub StartsWithLaunchArguments()
        Ejecuta({"Mapa", "file:///tmp/map.html", "40", "30", "650", "850"})
        Assert.Equal("Mapa", titulo)
        ' The arguments give height 650 before width 850, so the window is 850 wide.
        Assert.Equal(New Rectangle(40, 30, 850, 650), marco)
    End Sub

    <Fact>
    Public Sub ClosingRemembersTheWindow()
        Dim contenido = Ejecuta({"Mapa", "file:///tmp/map.html", "40", "30", "650", "850"})
        Assert.Equal("size = 850,650" & vbCrLf & "position = 40,30" & vbCrLf & "state = Normal" & vbCrLf, contenido)
    End Sub

    <Fact>
    Public Sub StartRestoresTheSavedWindow()
        Guarda("size = 900,700" & vbCrLf & "position = 50,60" & vbCrLf & "state = Normal" & vbCrLf)
        Ejecuta({})
        Assert.Equal("Browser", titulo)
        Assert.Equal(New Rectangle(50, 60, 900, 700), marco)
    End Sub

    <Fact>
    Public Sub ZeroCoordinateKeepsTheSavedPosition()
        Guarda("size = 900,700" & vbCrLf & "position = 50,60" & vbCrLf & "state = Normal" & vbCrLf)
        ' A zero x drops both given coordinates: the saved 50,60 wins, while the size still comes
        ' from the arguments.
        Ejecuta({"Mapa", "file:///tmp/map.html", "0", "30", "650", "850"})
        Assert.Equal(New Rectangle(50, 60, 850, 650), marco)
    End Sub

    <Fact>
    Public Sub NegativeCoordinateIsSavedAsOne()
        ' Moving the window to x = -8 before closing shows the saved x becoming 1.
        Dim contenido = Ejecuta({"Mapa", "file:///tmp/map.html", "40", "30", "650", "850"}, Sub(v) v.Location = New Point(-8, 30))
        Assert.Contains("position = 1,30" & vbCrLf, contenido)
    End Sub

    <Fact>
    Public Sub NoSavedFileOpensWithDefaults()
        Dim contenido = Ejecuta({})
        Assert.Equal("Browser", titulo)
        Assert.Contains("state = Normal", contenido)
    End Sub

End Class
