Imports Xunit

' Each test drives frmMain, made as the program makes it, in a fresh working folder.
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temp path; the constructor makes it the
    ''' working folder, so the relative dados/Imagens.mdb, image.jpg and browser.txt all land there
    ''' and Dispose removes them together.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Field initializers run before the constructor body, so the form is made before the folder
    ''' exists or becomes the working folder.
    ''' </summary>
    Private ReadOnly form As frmMain = Started()
    ''' <summary>
    ''' Texts of the message boxes the Answering timer closed, in the order it closed them.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        ' sqlite3 can create Imagens.mdb only if dados already exists; tests that skip
        ' MakeDatabase leave dados empty, so the form finds no database.
        Directory.CreateDirectory(Path.Combine(folder, "dados"))
        Environment.CurrentDirectory = folder
        ' Mono's file dialog goes back to the desktop folder when the last one it used is gone,
        ' and opens no file while that is missing too.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
    End Sub

    ''' <summary>
    ''' The form is disposed first, so whatever it holds is released before its folder is deleted
    ''' recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(folder, True)
    End Sub

    ' The main form the program starts with, as MyApplication names it.
    Private Shared Function Started() As frmMain
        ' MyApplication is Friend in the program's assembly, so it is found by its full name and
        ' created through reflection.
        Dim app As Object = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("SalvarImagesAccess.My.MyApplication"))
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnCreateMainForm is the non-public method that sets MainForm; calling it without running
        ' the application makes the form without starting a message loop.
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Return CType(app.GetType().GetProperty("MainForm", flags).GetValue(app), frmMain)
    End Function

    ' Runs sql on dados/Imagens.mdb with Debian's sqlite3 and gives back what it printed.
    Private Function Sqlite3(ByVal sql As String) As String
        ' sql is wrapped in double quotes only, so it must contain none; single-quoted literals
        ' such as x'01' pass through. Redirecting output requires UseShellExecute off.
        Dim run As Process = Process.Start(New ProcessStartInfo("sqlite3", "dados/Imagens.mdb """ & sql & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading all output before WaitForExit keeps sqlite3 from blocking on a full pipe.
        Dim output As String = run.StandardOutput.ReadToEnd()
        run.WaitForExit()
        ' Trim drops the trailing newline, so a single value compares directly, e.g. "0" for an
        ' empty count.
        Return output.Trim()
    End Function

    ' Makes dados/Imagens.mdb from the shipped schema.
    Private Sub MakeDatabase()
        ' sqlite3 creates the missing file and runs the schema script copied beside the test
        ' assembly.
        Sqlite3(".read " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Images.sql"))
    End Sub

    ''' <summary>
    ''' A blank bitmap of the given size, so a later size check shows which picture the form loaded.
    ''' </summary>
    Private Function Picture(ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Using bitmap As New Bitmap(width, height)
            bitmap.Save(Path.Combine(folder, name), Imaging.ImageFormat.Bmp)
        End Using
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>
    ''' Depth-first: each child is matched before its own children, and the first match in control
    ''' order wins; Nothing when there is none.
    ''' </summary>
    Private Shared Function Find(ByVal parent As Control, ByVal match As Func(Of Control, Boolean)) As Control
        For Each child As Control In parent.Controls
            Dim found As Control = If(match(child), child, Find(child, match))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ' Runs action while a timer answers each dialog it opens: the file dialog gets fileName and
    ' "Open", a message box "OK", its text going into messages. Half a second lets Mono's file
    ' dialog finish its thumbnails first: a click on Open while it makes them can hang it.
    Private Sub Answering(ByVal action As Action, Optional ByVal fileName As String = Nothing)
        Using timer As New Timer With {.Interval = 500}
            AddHandler timer.Tick,
                Sub()
                    ' The newest open form is taken as the dialog; while it is still the main form
                    ' or not yet visible, the tick does nothing and the next tick tries again.
                    Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                    If dialog Is form OrElse Not dialog.Visible Then Return
                    ' Only Mono's message box form has the private msgbox_text field, so finding
                    ' it tells a message box from the file dialog.
                    Dim text As Reflection.FieldInfo = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If text IsNot Nothing Then
                        messages.Add(CStr(text.GetValue(dialog)))
                    Else
                        ' The editable combo box is the file name box.
                        Find(dialog, Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                    End If
                    ' The click closes the dialog, so the modal call inside action returns; if no
                    ' OK or Open button is found, the cast fails.
                    CType(Find(dialog, Function(c) TypeOf c Is Button AndAlso (c.Text = "OK" OrElse c.Text = "Open")), Button).PerformClick()
                End Sub
            timer.Start()
            ' The timer's ticks run on the UI thread through the modal dialog's own message loop,
            ' which is how they reach a dialog while action is still blocked inside it.
            action()
        End Using
    End Sub

    Private Sub Click(ByVal button As String, Optional ByVal fileName As String = Nothing)
        Answering(Sub() CType(form.Controls(button), Button).PerformClick(), fileName)
    End Sub

    Private ReadOnly Property Ids As String()
        Get
            Return CType(form.Controls("cboImagemID"), ComboBox).Items.Cast(Of String)().ToArray()
        End Get
    End Property

    Private Function Shown(ByVal box As String) As Image
        Return CType(form.Controls(box), PictureBox).Image
    End Function

    <Fact>
    Public Sub StartListsStoredIdsWithTheFirstSelected()
        MakeDatabase()
        Sqlite3("INSERT INTO Images(Image) VALUES (x'01'), (x'02')")
        ' Show runs under Answering so any message box raised while the ids load is answered and
        ' recorded.
        Answering(AddressOf form.Show)

        Assert.Empty(messages)
        Assert.Equal("Salvar e Carregar imagens de um banco de dados Access", form.Text)
        Assert.Equal({"1", "2"}, Ids)
        Assert.Equal("1", CType(form.Controls("cboImagemID"), ComboBox).SelectedItem)
        For Each button As String In {"btnCarregar", "btnSalvar", "btnRecuperarImgBD"}
            Assert.NotNull(CType(form.Controls(button), Button).Image)
        Next
    End Sub

    <Fact>
    Public Sub StartWithoutDatabaseSaysWhyAndListsAndLoadsNothing()
        Answering(AddressOf form.Show)
        ' Both starting and this click find no database, yet only one message is expected.
        Click("btnRecuperarImgBD")

        Assert.Contains("dados/Imagens.mdb", Assert.Single(messages))
        Assert.Empty(Ids)
        Assert.True(form.Visible)
        ' Open refuses a missing file rather than creating one.
        Assert.False(File.Exists(Path.Combine(folder, "dados", "Imagens.mdb")))
    End Sub

    <Fact>
    Public Sub LoadFromFileShowsThePicture()
        MakeDatabase()
        Answering(AddressOf form.Show)
        Click("btnCarregar", Picture("pic.bmp", 30, 20))

        Assert.Empty(messages)
        Assert.Equal(New Size(30, 20), Shown("imgSalvar").Size)
    End Sub

    <Fact>
    Public Sub LoadFromFileThatIsNoPictureSaysSoAndShowsNothing()
        MakeDatabase()
        ' A .jpg name with text inside, so the extension alone does not make it a picture.
        File.WriteAllText(Path.Combine(folder, "text.jpg"), "no picture")
        Answering(AddressOf form.Show)
        Click("btnCarregar", Path.Combine(folder, "text.jpg"))

        Assert.Single(messages)
        Assert.Null(Shown("imgSalvar"))
    End Sub

    <Fact>
    Public Sub SaveStoresTheFileBytesUnderANewId()
        MakeDatabase()
        Dim file As String = Picture("pic.bmp", 30, 20)
        Answering(AddressOf form.Show)
        Click("btnCarregar", file)
        Click("btnSalvar")

        Assert.Equal({"Imagem salva com sucesso."}, messages)
        Assert.Equal({"1"}, Ids)
        ' BitConverter gives uppercase hex pairs joined by dashes; with the dashes removed it
        ' matches SQLite's hex() of the stored blob byte for byte.
        Assert.Equal(BitConverter.ToString(IO.File.ReadAllBytes(file)).Replace("-", ""), Sqlite3("SELECT hex(Image) FROM Images"))
        ' Saving the same picture again adds a second row under a new id.
        Click("btnSalvar")
        Assert.Equal({"1", "2"}, Ids)
    End Sub

    <Fact>
    Public Sub SaveWithNoPictureChosenStoresNothing()
        MakeDatabase()
        Answering(AddressOf form.Show)
        Click("btnSalvar")

        Assert.Empty(messages)
        Assert.Equal("0", Sqlite3("SELECT count(*) FROM Images"))
        Assert.Empty(Ids)
    End Sub

    <Fact>
    Public Sub LoadFromDatabaseWritesAndShowsThePickedPicture()
        MakeDatabase()
        Picture("one.bmp", 10, 10)
        Dim two As String = Picture("two.bmp", 40, 30)
        ' readfile is a sqlite3 shell function; the relative names resolve in the working folder.
        Sqlite3("INSERT INTO Images(Image) VALUES (readfile('one.bmp')), (readfile('two.bmp'))")
        Answering(AddressOf form.Show)
        CType(form.Controls("cboImagemID"), ComboBox).SelectedItem = "2"
        Click("btnRecuperarImgBD")

        ' The picked row is written to image.jpg unchanged, even though its bytes are a BMP.
        Assert.Equal(File.ReadAllBytes(two), File.ReadAllBytes(Path.Combine(folder, "image.jpg")))
        Assert.Equal(New Size(40, 30), Shown("imgRecuperar").Size)
        ' No row has id 9, so loading it must leave the recovered picture empty.
        CType(form.Controls("cboImagemID"), ComboBox).Text = "9"
        Click("btnRecuperarImgBD")
        Assert.Null(Shown("imgRecuperar"))
    End Sub

    <Fact>
    Public Sub LinkHandsTheAddressToTheBrowser()
        ' The script writes its first argument to browser.txt in its working folder.
        File.WriteAllText(Path.Combine(folder, "browser.sh"), "echo ""$1"" > browser.txt")
        Environment.SetEnvironmentVariable("BROWSER", "sh " & Path.Combine(folder, "browser.sh"))
        Answering(AddressOf form.Show)
        Dim link As LinkLabel = CType(form.Controls("LinkLabel1"), LinkLabel)
        ' OnLinkClicked is protected; invoking it with the first link raises LinkClicked as a
        ' mouse click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})

        Dim given As String = Path.Combine(folder, "browser.txt")
        ' Shell returns without waiting for xdg-open, so the file is polled up to 100 times at 100
        ' ms, about ten seconds.
        For wait As Integer = 1 To 100
            If File.Exists(given) AndAlso File.ReadAllText(given) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trim drops the newline echo adds.
        Assert.Equal("http://www.lanvevio.net", File.ReadAllText(given).Trim())
        Assert.True(form.Visible)
    End Sub
End Class
