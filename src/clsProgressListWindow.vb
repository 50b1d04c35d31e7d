''' <summary>
''' Shows a modal progress window on its own STA thread, with one row per item: a title label, a
''' status label and a ProgressBar. Callers add rows with addProgressData, and the controls are
''' built from the rows present when the form is created. Show starts the dialog thread and blocks
''' until the form's first Activated event signals mre. Update methods called from another thread
''' store the new data in progressList and the row number in the shared _rowIndex. They then Invoke
''' a parameterless method on the form's thread, which finds the row's control by name ("lbltitle_",
''' "lblstatus_" or "prgress_" plus the index). The cancel button only sets _Cancel, which callers
''' read through Cancel; Close and CancelClose take the window down.
''' </summary>
Public Class clsProgressListWindow
    Implements IDisposable

    ''' <summary>
    ''' Created, shown and disposed on the dialog thread by ShowThread; every other thread reaches
    ''' it through Invoke.
    ''' </summary>
    Private pform As Form
    Private owner As Form
    Private runThread As System.Threading.Thread
    ''' <summary>
    ''' Signalled by Form_Activated, so Show returns only after the window is up; a new one is made
    ''' on each Show and closed after its wait.
    ''' </summary>
    Private mre As System.Threading.ManualResetEvent

    Private progressbar As ProgressBar
    Private btnCancell As Button
    Private lblState As Label
    ''' <summary>
    ''' Holds every row's controls, which are found again through its Controls collection by name;
    ''' InitializeControls replaces this initial instance.
    ''' </summary>
    Private pannel As New Panel

    Private _Title As String = "進行状況"
    ''' <summary>
    ''' Row index handed to the Invoke targets, which take no arguments.
    ''' </summary>
    Private _rowIndex As Integer = 0
    Private _msg As String = ""
    Private _msgTitle As String = ""

    ''' <summary>
    ''' Kept in the list by value, so an update reads a copy, changes it and writes it back to the
    ''' same index.
    ''' </summary>
    Structure PROGRESS_DATA
        Dim title As String
        Dim status As String
        Dim mininum As Integer
        Dim maxinum As Integer
        Dim value As Integer
    End Structure

    <ThreadStatic()>
    Public progressList As Object = New List(Of PROGRESS_DATA)
    Private _Cancel As Boolean = False
    Private ReadOnly cancel_LockObject As New Object

    Private Property CancelFlag() As Boolean
        Get
            SyncLock cancel_LockObject
                Return _Cancel
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock cancel_LockObject
                _Cancel = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' True once the user has confirmed the cancel button; the window stays open until Close or
    ''' CancelClose.
    ''' </summary>
    Public ReadOnly Property Cancel() As Boolean
        Get
            Return _Cancel
        End Get
    End Property

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf BeginSetTitle))
            End If
        End Set
    End Property

    ''' <summary>
    ''' With no control box, the window closes only through Close or CancelClose. Centering uses
    ''' integer division: an owner at Left 100, Width 1000 and a form 700 wide give 100 + 300 \ 2 =
    ''' 250.
    ''' </summary>
    Private Sub InitializeForm()
        pform.ClientSize = New Size(690, 310)
        pform.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        pform.TopMost = True
        pform.Text = _Title
        pform.ControlBox = False

        If owner IsNot Nothing Then
            pform.StartPosition = FormStartPosition.Manual
            pform.Left = owner.Left + (owner.Width - pform.Width) \ 2
            pform.Top = owner.Top + (owner.Height - pform.Height) \ 2
        End If
    End Sub

    ''' <summary>
    ''' The three header labels sit over the row columns; the panel and cancel button follow, then
    ''' one row for each entry.
    ''' </summary>
    Private Sub InitializeControls()
        'ヘッダラベル作成
        Dim lblProgress_Name As New Label
        lblProgress_Name.Text = "試料名"
        lblProgress_Name.AutoSize = False
        lblProgress_Name.Location = New Point(10, 9)
        lblProgress_Name.Size = New Size(163, 28)
        lblProgress_Name.BackColor = Color.PaleTurquoise
        lblProgress_Name.BorderStyle = BorderStyle.FixedSingle
        lblProgress_Name.TextAlign = ContentAlignment.MiddleCenter
        pform.Controls.Add(lblProgress_Name)

        Dim lblState_Name As New Label
        lblState_Name.Text = "状況"
        lblState_Name.AutoSize = False
        lblState_Name.Location = New Point(172, 9)
        lblState_Name.Size = New Size(377, 28)
        lblState_Name.BackColor = Color.PaleTurquoise
        lblState_Name.BorderStyle = BorderStyle.FixedSingle
        lblState_Name.TextAlign = ContentAlignment.MiddleCenter
        pform.Controls.Add(lblState_Name)

        Dim lblProgress_Bar As New Label
        lblProgress_Bar.Text = "進捗"
        lblProgress_Bar.AutoSize = False
        lblProgress_Bar.Location = New Point(548, 9)
        lblProgress_Bar.Size = New Size(128, 28)
        lblProgress_Bar.BackColor = Color.PaleTurquoise
        lblProgress_Bar.BorderStyle = BorderStyle.FixedSingle
        lblProgress_Bar.TextAlign = ContentAlignment.MiddleCenter
        pform.Controls.Add(lblProgress_Bar)

        pannel = New Panel
        pannel.Location = New Point(10, 36)
        pannel.Size = New Size(666, 202)
        pannel.BorderStyle = BorderStyle.FixedSingle
        pannel.AutoScroll = True
        pform.Controls.Add(pannel)

        btnCancell = New Button()
        btnCancell.Name = "btncancel"
        btnCancell.Text = "処理キャンセル"
        btnCancell.Location = New Point(277, 244)
        btnCancell.Size = New Size(137, 56)
        AddHandler btnCancell.Click, AddressOf btnCancell_Click
        pform.Controls.Add(btnCancell)

        pform.Controls.Add(lblState)
        Dim i As Integer
        ' Only rows already added get controls here.
        For i = 0 To progressList.count - 1
            CreateControl(i)
        Next
    End Sub

    ''' <summary>
    ''' Returns the row's index for the other methods: the first call returns 0, the next 1. Minimum
    ''' is always 0.
    ''' </summary>
    Public Function addProgressData(ByVal title As String, ByVal statusMsg As String, ByVal maxnum As Integer, ByVal value As Integer) As Integer
        Dim data As PROGRESS_DATA
        data.title = title
        data.status = statusMsg
        data.mininum = 0
        data.maxinum = maxnum
        data.value = value

        progressList.Add(data)
        Return (progressList.Count - 1)
    End Function

    Public Sub showMsg(ByVal titlestr As String, ByVal str As String)
        _msg = str
        _msgTitle = titlestr
        ' A window already closed, as a failed step of the batch run closes it, shows nothing.
        If Me.pform IsNot Nothing AndAlso Not pform.IsDisposed Then
            ' Invoke waits, so the caller is blocked until the user presses OK in the message box.
            pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf BeginShowMsg))
        End If
    End Sub

    Private Sub BeginShowMsg()
        MessageBox.Show(_msg, _msgTitle, MessageBoxButtons.OK,
                             MessageBoxIcon.Information,
                             MessageBoxDefaultButton.Button1,
                             MessageBoxOptions.DefaultDesktopOnly)
    End Sub

    Public Sub addStatusValue(ByVal index As Integer, ByVal addValue As Integer)
        ' MethodInvoker takes no arguments, so the index reaches the form's thread through
        ' _rowIndex. Invoke waits for the delegate, so it reads this value before the next call
        ' can change it.
        _rowIndex = index
        Dim data As PROGRESS_DATA = progressList(index)
        ' Once value reaches maxinum, further additions are ignored, and a step past it stops at
        ' maxinum, the most the row's ProgressBar accepts.
        If data.value < data.maxinum Then
            ' For example, value 8, maxinum 10 and addValue 5 store 10; a later call then changes
            ' nothing.
            data.value = Math.Min(data.value + addValue, data.maxinum)
            progressList(index) = data
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf BeginAddProgress))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs on the form's thread and reads the row from _rowIndex, which addStatusValue set before
    ''' its Invoke.
    ''' </summary>
    Private Sub BeginAddProgress()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            DirectCast(pannel.Controls("prgress_" & _rowIndex), ProgressBar).Value = progressList(_rowIndex).value
        End If
    End Sub

    Public Sub StatusMsg(ByVal index As Integer, ByVal msg As String)
        _rowIndex = index
        ' The list is updated even before Show, so CreateControl shows the latest text.
        Dim data As PROGRESS_DATA = progressList(index)
        data.status = msg
        progressList(index) = data
        If Me.pform IsNot Nothing Then
            pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf setStatusMsg))
        End If
    End Sub

    ''' <summary>
    ''' Expects to run on the form's thread right after StatusMsg has set _rowIndex.
    ''' </summary>
    Public Sub setStatusMsg()
        DirectCast(pannel.Controls("lblstatus_" & _rowIndex), Label).Text = progressList(_rowIndex).status
    End Sub

    Public Sub setFinish(ByVal index As Integer)
        ' Called from the processing thread, the change is made on the form's thread.
        If pform.InvokeRequired Then
            pform.Invoke(New System.Windows.Forms.MethodInvoker(Sub() setFinish(index)))
            Exit Sub
        End If
        ' Greys both labels and fills the bar to Maximum; the stored value in progressList stays
        ' as it was.
        DirectCast(pannel.Controls("lbltitle_" & index), Label).BackColor = Color.Gainsboro
        DirectCast(pannel.Controls("lblstatus_" & index), Label).BackColor = Color.Gainsboro
        With DirectCast(pannel.Controls("prgress_" & index), ProgressBar)
            .Value = .Maximum
        End With
    End Sub


    Private Sub BeginRefrechForm()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            pform.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Each row is 28 pixels high with a 3 pixel gap, at y = 3 + number * 31; row 2 sits at y 65.
    ''' The columns at x 3, 161 and 539 overlap by one pixel, so neighbouring borders merge.
    ''' </summary>
    Private Sub CreateControl(ByVal number As Integer)
        'Titleのタイトル
        Dim lblTitle As New Label
        lblTitle.Name = "lbltitle_" & number
        lblTitle.Text = progressList(number).title
        lblTitle.AutoSize = False
        lblTitle.Location() = New Point(3, 3 + number * 3 + number * 28)
        lblTitle.Size = New Size(159, 28)
        lblTitle.BackColor = Color.White
        lblTitle.BorderStyle = BorderStyle.FixedSingle
        lblTitle.TextAlign = ContentAlignment.MiddleLeft
        lblTitle.Visible = True
        pannel.Controls.Add(lblTitle)

        'stateのラベル
        Dim lblStatus As New Label
        lblStatus.Name = "lblstatus_" & number
        lblStatus.Text = progressList(number).status
        lblStatus.AutoSize = False
        lblStatus.Location() = New Point(161, 3 + number * 3 + number * 28)
        lblStatus.Size = New Size(377, 28)
        lblStatus.BackColor = Color.White
        lblStatus.BorderStyle = BorderStyle.FixedSingle
        lblStatus.TextAlign = ContentAlignment.MiddleLeft
        lblStatus.Visible = True
        pannel.Controls.Add(lblStatus)

        'プログレス作成
        Dim prgress_bar As New ProgressBar
        prgress_bar.Name = "prgress_" & number
        prgress_bar.Location() = New Point(539, 3 + number * 3 + number * 28)
        prgress_bar.Size = New Size(106, 28)
        ' Range first, then Value, since a ProgressBar value must lie inside its range.
        prgress_bar.Minimum = progressList(number).mininum
        prgress_bar.Maximum = progressList(number).maxinum
        prgress_bar.Value = progressList(number).value
        prgress_bar.Visible = True

        pannel.Controls.Add(prgress_bar)

    End Sub

    ''' <summary>
    ''' 処理中のフォームを表示する
    ''' </summary>
    ''' <param name="owner">表示の原点となるフォーム</param>
    Public Sub Show(ByVal owner As Form)
        'イベント作成
        Me.mre = New System.Threading.ManualResetEvent(False)
        'オーナーフォームを自分で設定
        Me.owner = owner
        'フォームがモーダルの場合に、働かない操作(ボタンクリック等）を他スレッドに回すためThreadを立てる
        Me.runThread = New System.Threading.Thread(AddressOf ShowThread)
        Me.runThread.IsBackground = True
        ' Windows Forms needs an STA thread for its message loop and dialogs.
        Me.runThread.SetApartmentState(System.Threading.ApartmentState.STA)

        Me.runThread.Start()
        ' Blocks until Form_Activated has run; after this pform exists, so the update methods can
        ' Invoke on it.
        Me.mre.WaitOne()
        Me.mre.Close()
    End Sub
    ''' <summary>
    ''' 処理中のフォームを表示する
    ''' </summary>
    Public Sub Show()
        Show(Nothing)
    End Sub
    ''' <summary>
    ''' ShowDialog runs this thread's message loop until the form is closed; the Dispose that
    ''' follows is what Close and Dispose check through IsDisposed.
    ''' </summary>
    Private Sub ShowThread()
        pform = New Form
        InitializeForm()
        InitializeControls()

        ' Added before ShowDialog, so the first activation releases Show.
        AddHandler pform.Activated, AddressOf Form_Activated
        pform.ShowDialog()
        pform.Dispose()
    End Sub
    ''' <summary>
    ''' When the user has cancelled, a message box comes first and blocks until acknowledged; the
    ''' window then closes.
    ''' </summary>
    Public Sub CancelClose()
        If _Cancel = True Then
            showMsg("処理終了", "処理をキャンセルしました。")
        End If
        Close()
    End Sub
    ''' <summary>
    ''' 処理中のフォームを閉じる
    ''' </summary>
    Public Sub Close()
        ' A window already closed, or never shown, has nothing to close.
        If pform Is Nothing OrElse pform.IsDisposed Then Exit Sub
        ' Invoke runs Form.Close on the dialog thread and waits for it to return.
        pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf pform.Close))
        ' Waits until the dialog thread has disposed the form and ended.
        Me.runThread.Join()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After Close the form is already disposed, and a window never shown has none.
        If pform Is Nothing OrElse pform.IsDisposed Then Exit Sub
        ' Disposal is marshalled to the thread that created the form.
        pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf pform.Dispose))
    End Sub

    ''' <summary>
    ''' Removed after the first run, so later activations do not signal mre, which Show has already
    ''' closed.
    ''' </summary>
    Private Sub Form_Activated(ByVal sender As Object, ByVal e As EventArgs)
        'イベントハンドラを削除
        RemoveHandler pform.Activated, AddressOf Form_Activated
        Me.mre.Set()
    End Sub

    Private Sub BeginSetTitle()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            Me.pform.Text = _Title
        End If
    End Sub


    ''' <summary>
    ''' Runs on the form's thread. Choosing Cancel in the confirmation changes nothing; OK disables
    ''' the button, so cancellation is confirmed once, and sets _Cancel.
    ''' </summary>
    Private Sub btnCancell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessageBox.Show("処理をキャンセルしますか？", "確認",
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
            Exit Sub
        End If
        btnCancell.Enabled = False
        _Cancel = True
    End Sub

End Class
