''' <summary>
''' Shows a web page in a window whose title, page, position and size can come from the command
''' line, and remembers the window between runs. On load, leeValorOmision first applies the size,
''' position and state saved in a text file, and command-line arguments then override them. On
''' close, guardaValorOmision writes the current values back to that file as "name = value" lines
''' that leeValorOmision parses. Both file routines discard every exception, so a missing settings
''' file leaves the designer's layout.
''' </summary>
Public Class frm_mapa

    ''' <summary>
    ''' Only leeValorOmision sets these, from the settings file.
    ''' </summary>
    Dim frmSize As Size
    Dim frmPosition As Point

    Private Sub frm_mapa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim titulo, pagina As String
        Dim x, y As Integer
        Dim argumentos As New ArrayList

        titulo = "Browser"
        pagina = "C:\docs\temp\map.html"
        ' Runs before the arguments are read so that values given on the command line win over the
        ' saved ones.
        Call leeValorOmision()

        For Each arg As String In My.Application.CommandLineArgs
            argumentos.Add(arg)
        Next

        ' Arguments are positional: title, page, x, y, height, width. Numbers convert implicitly
        ' to Integer.
        If argumentos.Count >= 1 Then titulo = argumentos(0)
        If argumentos.Count >= 2 Then pagina = argumentos(1)
        If argumentos.Count >= 3 Then x = argumentos(2)
        If argumentos.Count >= 4 Then y = argumentos(3)
        If argumentos.Count >= 5 Then Me.Height = argumentos(4)
        If argumentos.Count >= 6 Then Me.Width = argumentos(5)

        ' Zero or missing coordinates keep the saved or designer start position.
        If x > 0 And y > 0 Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(x, y)
        End If

        Me.Text = titulo
        ' False loads the page into this control instead of a new window.
        Me.WebBrowser1.Navigate(pagina, False)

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

            ' A negative coordinate, for example -8, is saved as 1, so the next load never places
            ' the window at a negative position.
            If x < 0 Then
                xs = 1
            End If
            If y < 0 Then
                ys = 1
            End If

            ' Writes lines such as "size = 800,600", "position = 10,20" and "state = Normal".
            contents = "size = " & Me.Width.ToString & "," & Me.Height.ToString & vbCrLf
            contents = contents & "position = " & xs & "," & ys & vbCrLf
            contents = contents & "state = " & Me.WindowState.ToString & vbCrLf

            ' False overwrites the file instead of appending.
            My.Computer.FileSystem.WriteAllText(fileName, contents, False)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub leeValorOmision()

        Dim fileName, linea, clave As String
        Dim valor() As String
        Try

            fileName = "c:\docs\temp\browser.txt"

            ' One "name = value" a line, as guardaValorOmision writes them.
            For Each linea In My.Computer.FileSystem.ReadAllText(fileName).Split(vbLf)
                ' Splitting on LF leaves a CR, which Trim removes. Lines without "=", such as the
                ' empty last one, are skipped.
                If linea.Contains("=") Then
                    clave = linea.Split("=")(0).Trim
                    valor = linea.Split("=")(1).Trim.Split(",")

                    Select Case clave
                        Case "size"
                            frmSize = New Size(valor(0), valor(1))
                            Me.Size = frmSize
                        Case "position"
                            frmPosition = New Point(valor(0), valor(1))
                            ' Without Manual, the form would ignore Location when first shown.
                            Me.StartPosition = FormStartPosition.Manual
                            Me.Location = frmPosition
                        Case "state"
                            ' Turns the enum name written by WindowState.ToString back into its
                            ' value.
                            Me.WindowState = [Enum].Parse(GetType(FormWindowState), valor(0))
                    End Select
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

End Class
