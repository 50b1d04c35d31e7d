' Edits the details of one sample: 26 lettered columns of item/value text boxes, a free comment
' and an image path, all stored in details.xml in the sample's result folder. Show records the
' sample name and opens the form modally. Load builds the boxes and then fills them from the file.
' Closing writes the boxes back to the XML and to a two-row Shift_JIS CSV, unless loading failed.
' The import buttons either copy an image into the result folder or copy lettered pairs from
' another XML file into the boxes.
Imports System.Xml
Imports System.IO
Imports System.Xml.Linq

Imports System.Text
Imports System.Linq

Public Class frmSampleDetails
    ''' <summary>
    ''' Every load and save path joins this file name to the folder that getResultDataPath returns
    ''' for the sample.
    ''' </summary>
    Const sDetailFile As String = "details.xml"
    Const sSoseiItm As String = "txtSoseiItm"
    Const sSoseiVal As String = "txtSoseiVal"
    Const n As Integer = 26
    Private sSampleName As String
    ''' <summary>
    ''' Holds the Image element's text from the file, or the full path of the copy after an image
    ''' import. It stays unset when no details file exists.
    ''' </summary>
    Private sImageFile As String
    ''' <summary>
    ''' Set only when Load fails. It stops the close from saving and so overwriting the stored file
    ''' with empty boxes.
    ''' </summary>
    Private bLoadFailed As Boolean

    ''' <summary>
    ''' フォームを表示します。
    ''' </summary>
    ''' <param name="sample">試料名</param>
    ''' <param name="avOwner">オーナーフォーム</param>
    Public Shadows Sub Show(ByVal sample As String, Optional ByVal avOwner As System.Windows.Forms.IWin32Window = Nothing)
        ' This must come before ShowDialog, because the Load handler runs inside ShowDialog and
        ' needs the name to find the folder. The method is Shadows, so a call through a Form-typed
        ' reference runs the base non-modal Show instead and leaves the name unset.
        Me.sSampleName = sample

        If avOwner Is Nothing Then
            Me.ShowDialog()
        Else
            Me.ShowDialog(avOwner)
        End If
    End Sub

    ' 読み込み時、コントロール追加
    Private Sub frmSampleDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Chr(Asc("A") + j) gives "A" for j = 0 and "Z" for j = 25. Column j sits at x = 80 *
            ' j, so column C (j = 2) starts at 160.
            For j As Integer = 0 To 25
                Dim lblHeader As New Label
                lblHeader.Name = "lblSosei" & Chr(Asc("A") + j)
                lblHeader.Location = New Point(80 * j + 1, 1)
                lblHeader.Size = New Size(78, 20)
                lblHeader.Text = Chr(Asc("A") + j)
                lblHeader.TextAlign = ContentAlignment.MiddleCenter
                lblHeader.BackColor = Color.DodgerBlue
                lblHeader.ForeColor = Color.White
                Me.CompositionPanel.Controls.Add(lblHeader)

                Dim txtItm As New TextBox
                ' These names are the lookup keys that fillControls, Save2File and the detail
                ' import use, so a changed prefix must change in all of them.
                txtItm.Name = "txtSoseiItm" & Chr(Asc("A") + j)
                txtItm.Location = New Point(80 * j, 23)
                txtItm.Size = New Size(80, 20)
                txtItm.Text = ""
                Me.CompositionPanel.Controls.Add(txtItm)

                Dim txtVal As New TextBox
                txtVal.Name = "txtSoseiVal" & Chr(Asc("A") + j)
                txtVal.Location = New Point(80 * j, 43)
                txtVal.Size = New Size(80, 20)
                txtVal.Text = ""
                Me.CompositionPanel.Controls.Add(txtVal)

            Next

            ' This must run after all 26 pairs exist, because it finds them by name. An exception,
            ' such as one from a malformed details.xml, is shown, and the form closes without
            ' saving, so the stored file is kept as it is.
            fillControls()

        Catch ex As Exception
            ' This is set before Close so that the Closing handler skips Save2File.
            bLoadFailed = True
            MessageBox.Show(AppHelpers.getResultDataPath(sSampleName) & "\" & sDetailFile & vbCrLf & ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' OKボタン押下時、フォームクローズ
    ''' </summary>
    ''' <param name="sender">コントロール自身</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' フォームクローズ時
    ''' </summary>
    ''' <param name="sender">コントロール自身</param>
    ''' <param name="e">イベント引数</param>
    Private Sub frmSampleDetails_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'フォームクローズ時に、表示内容を保存する
        If Not bLoadFailed Then Save2File()
    End Sub

    ''' <summary>
    ''' コントロール変更
    ''' </summary>
    Private Sub fillControls()

        '試料名
        Me.SampleNameLabel.Text = sSampleName
        ' Clearing first means the comment starts empty when no details file exists.
        Me.CommentBox.Text = ""

        '試料・プロセス情報入力ファイルの存在チェック（存在する場合、値をコントロールにセット）
        If System.IO.File.Exists(AppHelpers.getResultDataPath(sSampleName) & "\" & sDetailFile) Then
            ' When the file is missing, the boxes stay blank and the image path keeps its current
            ' value.
            Dim xDoc As XDocument = XDocument.Load(AppHelpers.getResultDataPath(sSampleName) & "\" & sDetailFile)

            For j As Integer = 0 To 25
                ' A Sosei element with no ID attribute throws here, and Load catches it. If an ID
                ' appears twice, the later element overwrites the earlier one.
                Dim xElements = From ele In xDoc.Descendants("sampleDetails").Descendants("Sosei") _
                                Where ele.Attribute("ID").Value = Chr(Asc("A") + j) _
                                Select ele

                For Each elem In xElements
                    ' A missing Item or Val child throws. Letters with no matching element keep
                    ' blank boxes.
                    CType(Me.CompositionPanel.Controls("txtSoseiItm" & Chr(Asc("A") + j)), TextBox).Text = elem.Element("Item").Value
                    CType(Me.CompositionPanel.Controls("txtSoseiVal" & Chr(Asc("A") + j)), TextBox).Text = elem.Element("Val").Value
                Next
            Next

            ' The Comment element is required. XML parsing turns line breaks into LF, so they
            ' become CRLF again for the TextBox: "a" LF "b" is shown as two lines.
            Dim s As String = xDoc.Element("sampleDetails").Element("Comment").Value
            s = s.Replace(vbLf, vbCrLf)
            Me.CommentBox.Text = s

            ' The Image element is required as well, though it may be empty.
            Me.sImageFile = xDoc.Element("sampleDetails").Element("Image").Value

        End If

        ' This runs even when there is no file, with whatever sImageFile holds.
        showSampleImage()

    End Sub

    ''' <summary>
    ''' 試料・プロセスデータファイルのファイル保存
    ''' </summary>
    Private Sub Save2File()
        Dim xDoc As XDocument

        xDoc = New XDocument(New XDeclaration("1.0", "utf-8", "yes"))

        '要素を作成
        Dim xRoot As New XElement("sampleDetails")

        '子要素を作成
        For j As Integer = 0 To 25
            ' All 26 letters are written every time, even when blank, so a saved file always holds
            ' A to Z.
            Dim xSosei As New XElement("Sosei")
            xSosei.Add(New XAttribute("ID", Chr(Asc("A") + j)))
            Dim txtItm As Control = Me.CompositionPanel.Controls("txtSoseiItm" & Chr(Asc("A") + j))
            xSosei.Add(New XElement("Item", CType(txtItm, TextBox).Text))
            Dim txtVal As Control = Me.CompositionPanel.Controls("txtSoseiVal" & Chr(Asc("A") + j))
            xSosei.Add(New XElement("Val", CType(txtVal, TextBox).Text))

            '作成した子要素をrootに加える
            xRoot.Add(xSosei)
        Next

        ' An unset image path gives an empty Image element, which reads back as an empty string.
        ' fillControls finds elements by name, so their order here does not matter.
        xRoot.Add(New XElement("Image", sImageFile))
        xRoot.Add(New XElement("Comment", Me.CommentBox.Text))

        'ルート要素にする
        xDoc.Add(xRoot)

        '保存
        xDoc.Save(AppHelpers.getResultDataPath(sSampleName) & "\" & sDetailFile)

        'csvファイル
        Dim sw As New StreamWriter(AppHelpers.getResultDataPath(sSampleName) & "\" & sSampleName & "_details.csv", False, System.Text.Encoding.GetEncoding("shift_jis"))
        'ヘッダ
        For j As Integer = 0 To 25

            ' The first CSV row holds the 26 item names.
            Dim s As String = ""

            Dim txtItm As Control = Me.CompositionPanel.Controls("txtSoseiItm" & Chr(Asc("A") + j))
            s = CsvField(CType(txtItm, TextBox).Text)
            ' A comma follows every column but the last, giving 26 fields and 25 commas.
            If j < 25 Then s = s & ","
            sw.Write(s)

        Next

        sw.Write(vbCrLf)

        'データ
        For j As Integer = 0 To 25

            ' The second row holds the values in the same column order as the header.
            Dim s As String = ""

            Dim txtVal As Control = Me.CompositionPanel.Controls("txtSoseiVal" & Chr(Asc("A") + j))
            s = CsvField(CType(txtVal, TextBox).Text)
            If j < 25 Then s = s & ","
            sw.Write(s)

        Next
        sw.Write(vbCrLf)

        sw.Close()

    End Sub

    ''' <summary>
    ''' A CSV field: text holding a comma, a quote or a line break is quoted, its quotes doubled.
    ''' </summary>
    Private Shared Function CsvField(ByVal s As String) As String
        ' Plain "abc" is returned unchanged. "a,b" becomes "a,b" wrapped in quotes. say "hi"
        ' becomes a quoted field with each inner quote doubled.
        If s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return s
        Return """" & s.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' 試料図面(jpg)を表示します。
    ''' </summary>
    Private Sub showSampleImage()
        'jpgファイルを作成
        Dim img As Image = clsImageControl.createImage(sImageFile)

        '表示
        Me.SampleImage.showImage(img)
    End Sub

    ''' <summary>
    ''' 図面取り込みボタン押下時、現在のディレクトリより図面(jpg)取り込み
    ''' </summary>
    ''' <param name="sender">コントロール自身</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnSampleImageImport_Click(sender As Object, e As EventArgs) Handles ImportImageButton.Click
        ' The dialog is disposed in Finally, whether the copy succeeds or fails.
        Dim fd As OpenFileDialog = New OpenFileDialog()

        Try
            'はじめのファイル名を指定する
            fd.InitialDirectory = Directory.GetCurrentDirectory()
            'タイトル
            fd.Title = "ファイルを選択してください"
            fd.Filter = "図面ファイル(*.jpg;*.jpeg;*.gif;*.tif;*.tiff;*.bmp;*.png)|*.jpeg;*.jpg;*.gif;*.tif;*.tiff;*.bmp;*.png"
            'ダイアログを表示する
            If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' A file of the same name in the result folder is overwritten.
                System.IO.File.Copy(fd.FileName, AppHelpers.getResultDataPath(sSampleName) & "\" & Path.GetFileName(fd.FileName), True)
                ' The stored path points at the copy, so the saved XML refers into the result
                ' folder and not the source location.
                Me.sImageFile = AppHelpers.getResultDataPath(sSampleName) & "\" & Path.GetFileName(fd.FileName)

                'jpgファイルを作成
                Dim img As Image = clsImageControl.createImage(sImageFile)

                '表示
                Me.SampleImage.showImage(img)

            End If
        Catch ex As Exception
            ' A failed copy or image load only shows the message, and the form stays open.
            MessageBox.Show(ex.Message)
        Finally
            fd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' データ取り込みボタン押下時、現在のディレクトリより試料・プロセスデータファイル取り込み
    ''' </summary>
    ''' <param name="sender">コントロール自身</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnSampleDetailImport_Click(sender As Object, e As EventArgs) Handles ImportDetailsButton.Click
        Dim fd As OpenFileDialog = New OpenFileDialog()

        Try
            'はじめのファイル名を指定する
            fd.InitialDirectory = Directory.GetCurrentDirectory() & "\result"
            ' The dialog opens with details.xml preset under the result folder.
            fd.FileName = sDetailFile
            'タイトル
            fd.Title = "組成・プロセス条件（表）ファイルを選択してください"
            fd.Filter = "組成・プロセス条件（表）ファイル(*.xml))|*.xml"
            'ダイアログを表示する
            If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ' Only the lettered pairs are taken from this file. The comment and image stay as
                ' they are, and the new values are saved when the form closes.
                Dim xDoc As XDocument = XDocument.Load(fd.FileName)

                For j As Integer = 0 To 25
                    Dim xElements = From ele In xDoc.Descendants("sampleDetails").Descendants("Sosei") _
                                    Where ele.Attribute("ID").Value = Chr(Asc("A") + j) _
                                    Select ele

                    For Each elem In xElements
                        CType(Me.CompositionPanel.Controls("txtSoseiItm" & Chr(Asc("A") + j)), TextBox).Text = elem.Element("Item").Value
                        CType(Me.CompositionPanel.Controls("txtSoseiVal" & Chr(Asc("A") + j)), TextBox).Text = elem.Element("Val").Value
                    Next
                Next

            End If
        Catch ex As Exception
            ' An error partway through the loop leaves the letters already copied in place.
            MessageBox.Show(ex.Message)
        Finally
            fd.Dispose()
        End Try
    End Sub

End Class
