' Stores picture files as binary rows in an Access database through OLE DB and shows them again in
' a Windows form. Loading the form and each click of btnSalvar call preencheCombo, which reads the
' whole images table into the shared dsImagem cache and lists each row's first column in
' cboImagemID. btnCarregar_Click previews a chosen file and keeps its path in imgNome, which
' btnSalvar_Click later reads from disk and inserts. btnRecuperarImgBD_Click finds the combo's
' text among the cached rows, writes that row's second column to a local file and loads the
' picture from it.
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Drawing.Image
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class frmMain
    ''' <summary>
    ''' Every connection in the form is built from this Jet 4.0 string, which points at one fixed
    ''' .mdb file.
    ''' </summary>
    Dim cnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=c:\dados\Imagens.mdb"
    ''' <summary>
    ''' Path of the last file picked in btnCarregar_Click; Nothing until then, and a single space
    ''' when the picked file could not be made into a Bitmap.
    ''' </summary>
    Dim imgNome As String
    Dim daImagem As OleDbDataAdapter
    ''' <summary>
    ''' Holds the last full read of the images table; btnRecuperarImgBD_Click takes image bytes from
    ''' here rather than from the database.
    ''' </summary>
    Dim dsImagem As DataSet

    Private Sub preencheCombo()


        Try

            Dim cnImage As New OleDbConnection(cnString)

            cnImage.Open()

            daImagem = New OleDbDataAdapter()
            daImagem.SelectCommand = New OleDbCommand("SELECT * FROM images", cnImage)
            dsImagem = New DataSet("dsImagem")
            ' Fill loads every column of every row; the combo uses column 0 and retrieval treats
            ' column 1 as the image bytes.
            daImagem.Fill(dsImagem)
            cnImage.Close()
            cnImage.Dispose()

            Dim dtImagem As DataTable
            Dim dr As DataRow
            dtImagem = dsImagem.Tables(0)

            cboImagemID.Items.Clear()


            ' Items are the first-column values as text, the same text btnRecuperarImgBD_Click
            ' compares against; an empty table leaves the combo empty.
            For Each dr In dtImagem.Rows
                cboImagemID.Items.Add(dr(0).ToString)
                cboImagemID.SelectedIndex = 0
            Next


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnCarregar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarregar.Click

        Try
            Dim dialogo As FileDialog = New OpenFileDialog()
            dialogo.Filter = "Image File (*.jpg;*.bmp;*.gif)|*.jpg;*.bmp;*.gif"

            If dialogo.ShowDialog = Windows.Forms.DialogResult.OK Then
                imgNome = dialogo.FileName()

                ' Building the Bitmap checks that the file is a readable image; an unreadable one
                ' raises ArgumentException, handled below.
                Dim img As New Bitmap(imgNome)
                imgSalvar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
                imgSalvar.Image = img

            End If
            dialogo = Nothing

        Catch ex As ArgumentException
            imgNome = " "
            MessageBox.Show(ex.Message)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvar.Click


        Dim cnImage As OleDbConnection = Nothing
        Try

            ' In VB a Nothing string compares equal to "", so nothing is saved before a file has
            ' been picked.
            If imgNome <> "" Then


                Dim imgStream As New FileStream(imgNome, FileMode.Open, FileAccess.Read)
                ' VB array bounds are upper indexes, so Length - 1 gives exactly Length bytes; a
                ' 5,000-byte file gives indexes 0 to 4999.
                Dim imgData(CInt(imgStream.Length - 1)) As Byte
                imgStream.Read(imgData, 0, Convert.ToInt32(imgStream.Length))
                imgStream.Close()

                cnImage = New OleDbConnection(cnString)
                cnImage.Open()

                ' OLE DB binds parameters by position, not by name, so the one parameter added
                ' below fills the one placeholder.
                Dim CommandText As String = "INSERT INTO Images([Image]) values ( @Img)"
                Dim paramImg As New OleDbParameter

                paramImg.OleDbType = OleDb.OleDbType.Binary
                paramImg.ParameterName = "Img"
                paramImg.Value = imgData

                Dim CommandExec As New OleDbCommand(CommandText, cnImage)
                CommandExec.Parameters.Add(paramImg)
                CommandExec.ExecuteNonQuery()

                MessageBox.Show("Imagem salva com sucesso.")

                CommandExec.Dispose()
                cnImage.Close()
                cnImage.Dispose()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If cnImage IsNot Nothing Then cnImage.Close()
        End Try

        ' Runs after every save attempt, even when no file was chosen, so the cache and combo
        ' include any new row.
        Call preencheCombo()
    End Sub

    Private Sub btnRecuperarImgBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecuperarImgBD.Click

        Dim dtImagem As DataTable
        Dim dr As DataRow
        ' Reads the rows cached by the last preencheCombo call, not the database; there are none
        ' when it has never succeeded.
        If dsImagem Is Nothing Then Exit Sub
        dtImagem = dsImagem.Tables(0)

        If Not imgRecuperar.Image Is Nothing Then
            imgRecuperar.Image.Dispose()
            imgRecuperar.Image = Nothing

        End If

        ' The file is created in the current working directory before any match is found, so it is
        ' emptied even when no row matches.
        Dim fs As FileStream = New FileStream("image.jpg", FileMode.Create)

        For Each dr In dtImagem.Rows

            If dr(0).ToString = cboImagemID.Text Then
                Dim blob() As Byte = CType(dr(1), Byte())

                fs.Write(blob, 0, blob.Length)
                fs.Close()
                ' Setting fs to Nothing tells the check after the loop that the stream is already
                ' closed.
                fs = Nothing

                imgRecuperar.Image = Image.FromFile("image.jpg")
                imgRecuperar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
                imgRecuperar.Refresh()

            End If
        Next

        If fs IsNot Nothing Then
            fs.Close()
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the cache and the combo once at startup.
        Call preencheCombo()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.lanvevio.net")
    End Sub
End Class
