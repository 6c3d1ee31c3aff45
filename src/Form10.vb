' Builds a thumbnail gallery of every JPEG in the user's jpg folder when the display menu item is
' clicked. Each file is loaded, shrunk by createThumbnail onto a white 100x80 canvas and added to
' ImageList1. A ListView item is added with the same index, so item i shows image i. The form
' stays disabled while the list is built, and resizing keeps the list filling the window.
Imports System.IO
Public Class Form10

    '画像を縮小して新しい画像を作成します
    Function createThumbnail(ByVal image As Image, ByVal w As Integer, ByVal h _
    As Integer) As Image
        '新しいImageオブジェクトを作成
        Dim newImage As New Bitmap(w, h)
        ' The caller owns the returned bitmap. The Graphics object drawing on it is disposed
        ' before the return.
        Dim og As Graphics = Graphics.FromImage(newImage)
        '背景を白で塗りつぶす
        og.FillRectangle(Brushes.White, 0, 0, w, h)
        '元画像を縮小して描画する
        Dim ratioW As Double = CDbl(w) / image.Width
        Dim ratioH As Double = CDbl(h) / image.Height
        '縦横比は変えない
        Dim ratio As Double = Math.Min(ratioW, ratioH)
        Dim cw As Integer = CInt(image.Width * ratio)
        Dim ch As Integer = CInt(image.Height * ratio)
        '縮小画像を真ん中に描画する
        og.DrawImage(image, (w - cw) \ 2, (h - ch) \ 2, cw, ch)
        '後始末
        og.Dispose()
        Return newImage
    End Function

    Private Sub DispToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispToolStripMenuItem.Click
        ' Disabling the form and pumping messages lets the disabled state paint before the slow
        ' loop starts. Finally re-enables the form even if GetFiles or FromFile throws.
        Me.Enabled = False
        Application.DoEvents()
        Try
        '
        Me.Text = " " & login_ID & " :   サムネイル画像表示"

        '画像の入っているフォルダ
        Dim fld As String = strPath_htm_jpg & login_ID_ & "\jpg"
        'フォルダ内のすべてのJPEGファイルを取得する
        Dim fileNames As String() = System.IO.Directory.GetFiles(fld, "*.jpg")
        '全ファイルに対して繰り返し処理
        '一覧表示する画像のサイズ
        Dim imgWidth As Integer = 100
        Dim imgHeight As Integer = 80
        ' Both collections are cleared together so that ImageList index i stays matched to the
        ' i-th ListView item.
        ImageList1.ImageSize = New Size(imgWidth, imgHeight)
        ListView1.LargeImageList = ImageList1
        ListView1.Items.Clear()
        ImageList1.Images.Clear()
        For i As Integer = 0 To fileNames.Length - 1
            '縮小画像を作成する
            Dim img As Image = Image.FromFile(fileNames(i).Replace("\", "/"))
            ' The thumbnail is a separate bitmap, so the source image can be disposed once it has
            ' been drawn.
            Dim thm As Image = createThumbnail(img, imgWidth, imgHeight)
            'ListViewのイメージリストに追加する
            ImageList1.Images.Add(thm)
            'ListViewにアイテムを追加する
            ListView1.Items.Add(fileNames(i), i)
            '後始末
            img.Dispose()
        Next
        Finally
        Me.Enabled = True
        End Try
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The fixed margins keep the ListView inside the form's border and menu.
    ''' </summary>
    Private Sub Form10_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With ListView1
            '
            .Width = Me.Width - 30
            .Height = Me.Height - 80
            '
        End With
    End Sub
End Class
