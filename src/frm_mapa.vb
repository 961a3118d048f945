Public Class frm_mapa

    Dim frmSize As Size
    Dim frmPosition As Point

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim visor, titulo As String
        Dim x, y, an, al As Integer
        Dim argumentos As New ArrayList

        visor = "Browser"
        titulo = "C:\docs\temp\map.html"
        ' Runs before the arguments are read, so launch values are applied after it.
        Call leeValorOmision()

        For Each arg As String In My.Application.CommandLineArgs
            argumentos.Add(arg)
        Next

        ' Argument order: title, page, x, y, height, width.
        If argumentos.Count >= 1 Then visor = argumentos(0)
        If argumentos.Count >= 2 Then titulo = argumentos(1)
        ' A non-numeric value here throws on implicit conversion.
        If argumentos.Count >= 3 Then x = argumentos(2)
        If argumentos.Count >= 4 Then y = argumentos(3)
        If argumentos.Count >= 5 Then Me.Height = argumentos(4)
        If argumentos.Count >= 6 Then Me.Width = argumentos(5)

        ' Both must exceed 0, else the default start position stays.
        If x > 0 And y > 0 Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(x, y)
        End If

        Me.Text = visor
        Me.WebBrowser1.Navigate(titulo, False)

    End Sub

    Private Sub frm_mapa_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Call guardaValorOmision()
    End Sub

    Public Sub guardaValorOmision()

        Dim fileName, contents, xs, ys As String
        Dim x, y As Integer
        Try

            fileName = "c:\docs\temp\browser.txt"

            x = Me.Location.X
            y = Me.Location.Y
            xs = Me.Location.X.ToString
            ys = Me.Location.Y.ToString

            ' Negative coordinates, as on a minimized window, are saved as 1.
            If x < 0 Then
                xs = 1
            End If
            If y < 0 Then
                ys = 1
            End If

            ' Width comes first, e.g. "size = 800,600", unlike the launch arguments.
            contents = "size = " & Me.Width.ToString & "," & Me.Height.ToString & vbCrLf
            contents = contents & "position = " & xs & "," & ys & vbCrLf
            contents = contents & "state = " & Me.WindowState.ToString & vbCrLf

            My.Computer.FileSystem.WriteAllText(fileName, contents, False)

        Catch ex As Exception
        End Try

    End Sub

End Class
