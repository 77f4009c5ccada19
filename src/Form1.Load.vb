' When the form loads, makes sure an SW12 folder exists under the user's Documents folder. It then
' sets up three single-file open dialogs for rx3, trx and dds files and a save dialog for trx
' files, and gives two trackbars their starting values.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        'sub-folders creation


        Dim ll5 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SW12"


        ' The existence check means a folder that is already there is left untouched.
        If Not My.Computer.FileSystem.DirectoryExists(ll5) Then
            My.Computer.FileSystem.CreateDirectory(ll5)

        End If




        With OFileDial1
            .Multiselect = False
            .Filter = "rx3 files|*.rx3|all files|*.*"
            ' FilterIndex counts from 1, so the first pair (rx3) is selected at first and "all
            ' files" stays available as the second choice.
            .FilterIndex = 1
            ' The dialog refuses names of files that do not exist.
            .CheckFileExists = True
            .Title = "Open rx3 File"
        End With

        With OFDial4
            .Multiselect = False
            .Filter = "trx files|*.trx|all files|*.*"
            .FilterIndex = 1
            .CheckFileExists = True
            .Title = "Open trx File"
        End With


        With OpenDxt5
            .Multiselect = False
            .Filter = "dds files|*.dds|all files|*.*"
            .FilterIndex = 1
            .CheckFileExists = True
            .Title = "Open dds File"
        End With


        With SFDial1
            .Filter = "trx files|*.trx|all files|*.*"
            .FilterIndex = 1
            .DefaultExt = ("trx")
            ' A name typed without an extension gets ".trx" from DefaultExt.
            .AddExtension = True
            .Title = "Save part"
        End With


        ' Each value must lie within that trackbar's Minimum to Maximum range, or setting it
        ' throws ArgumentOutOfRangeException.
        TkBLargeur.Value = 340
        TkBHauteur.Value = 219

    End Sub

End Class
