' Shows a single-bar progress window modally on its own STA thread, with a status label and a
' cancel button. Title, Message, Value, Minimum and Maximum store their values in fields. Once the
' form exists, each setter Invokes a parameterless method on the form's thread that copies the
' field into the control. Before Show the values are only stored, and ShowThread applies the range
' and value before the dialog opens. Show blocks until the first activation; Close closes the
' form, joins the dialog thread and then reports cancellation on the calling thread.
Imports System.Threading

Public Class clsProgressWindow
    Implements IDisposable

    Private pform As Form
    Private owner As Form
    Private runThread As Thread
    Private mre As ManualResetEvent

    Private progressbar As ProgressBar
    Private btnCancell As Button
    Private lblState As Label


    Private _Title As String = "進行状況"
    Private _Minimum As Integer = 0
    ''' <summary>
    ''' The default range is 0 to 100.
    ''' </summary>
    Private _Maximum As Integer = 100
    Private _Value As Integer = 0
    ''' <summary>
    ''' Text shown in lblState.
    ''' </summary>
    Private _Message As String = ""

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
    ''' True once the user has confirmed the cancel button; the window stays open until Close.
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

    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf BeginSetMessage))
            End If
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            ' Keep the value within Minimum..Maximum: a ProgressBar throws otherwise, and Invoke
            ' passes that exception back to the setter's caller.
            _Value = value
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf BeginSetValue))
            End If
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return _Minimum
        End Get
        Set(ByVal value As Integer)
            _Minimum = value
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf MinimumBeginInvoke))
            End If
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Integer)
            _Maximum = value
            If Me.pform IsNot Nothing Then
                pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf MaximumBeginInvoke))
            End If
        End Set
    End Property

    Private Sub InitializeForm()
        ' With no control box, the window closes only through Close. Centering uses integer
        ' division, as in the owner-relative formula below.
        pform.ClientSize = New Size(400, 150)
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

    Private Sub InitializeControls()
        Me.btnCancell = New Button()
        btnCancell.Name = "btncancel"
        btnCancell.Text = "キャンセル"
        btnCancell.Location = New Point(150, 95)
        btnCancell.Size = New Size(100, 35)
        AddHandler btnCancell.Click, AddressOf btnCancell_Click
        pform.Controls.Add(btnCancell)


        Me.progressbar = New ProgressBar()
        progressbar.Location = New Point(25, 45)
        progressbar.Size = New Size(350, 40)
        pform.Controls.Add(progressbar)

        Me.lblState = New Label
        lblState.Text = ""
        lblState.Location = New Point(25, 25)
        ' AutoSize lets the label widen to fit each message.
        lblState.AutoSize = True
        pform.Controls.Add(lblState)
    End Sub

    Private Sub MaximumBeginInvoke()
        If Me.pform IsNot Nothing And Not pform.IsDisposed = True Then
            progressbar.Maximum = _Maximum
        End If
    End Sub

    Private Sub MinimumBeginInvoke()
        If Me.pform IsNot Nothing And Not pform.IsDisposed = True Then
            progressbar.Minimum = _Minimum
        End If
    End Sub

    ''' <summary>
    ''' 処理中のフォームを表示する
    ''' </summary>
    ''' <param name="owner">表示の原点となるフォーム</param>
    Public Sub Show(ByVal owner As Form)
        'イベント作成
        Me.mre = New System.Threading.ManualResetEvent(False)
        'オーナーフォームを設定
        Me.owner = owner
        'フォームがモーダルの場合に、働かない操作(ボタンクリック等）を他スレッドに回すためThreadを立てる
        Me.runThread = New System.Threading.Thread(AddressOf ShowThread)
        Me.runThread.IsBackground = True
        ' Windows Forms needs an STA thread for its message loop and dialogs.
        Me.runThread.SetApartmentState(System.Threading.ApartmentState.STA)

        Me.runThread.Start()
        ' Blocks until Form_Activated has run, so the setters can Invoke on pform afterwards.
        Me.mre.WaitOne()
        Me.mre.Close()
    End Sub
    ''' <summary>
    ''' 処理中のフォームを表示する
    ''' </summary>
    Public Sub Show()
        Show(Nothing)
    End Sub
    Private Sub ShowThread()
        pform = New Form
        InitializeForm()
        InitializeControls()

        AddHandler pform.Activated, AddressOf Form_Activated

        ' Range before value: with the defaults this sets 0, 100 and then 0.
        progressbar.Minimum = _Minimum
        progressbar.Maximum = _Maximum
        progressbar.Value = _Value

        ' Runs this thread's message loop until Close; the Dispose afterwards is what Dispose
        ' detects through IsDisposed.
        pform.ShowDialog()
        pform.Dispose()
    End Sub
    ''' <summary>
    ''' 処理中のフォームを閉じる
    ''' </summary>
    Public Sub Close()
        ' Invoke runs Form.Close on the dialog thread and waits for it.
        pform.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf pform.Close))
        ' Waits until the dialog thread has disposed the form and ended.
        Me.runThread.Join()
        ' The notice appears after the window is gone, on the caller's thread.
        If _Cancel = True Then
            MessageBox.Show("処理をキャンセルしました", "処理終了",
            MessageBoxButtons.OK, MessageBoxIcon.Information,
            MessageBoxDefaultButton.Button1)
        End If
    End Sub
    ''' <summary>
    ''' 処理中のフォームを破棄する
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' After Close the form is already disposed, and a window never shown has none.
        If pform Is Nothing OrElse pform.IsDisposed Then Exit Sub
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

    Private Sub BeginSetMessage()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            lblState.Text = _Message
        End If
    End Sub

    Private Sub BeginSetValue()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            progressbar.Value = _Value
        End If
    End Sub

    Private Sub BeginSetTitle()
        If Me.pform IsNot Nothing And Not pform.IsDisposed Then
            pform.Text = _Title
        End If
    End Sub

    ''' <summary>
    ''' Runs on the form's thread. Choosing Cancel changes nothing; OK disables the button so
    ''' cancellation is confirmed once, shows a cancelling notice and sets _Cancel.
    ''' </summary>
    Private Sub btnCancell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessageBox.Show("処理をキャンセルしますか？", "確認",
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
            Exit Sub
        End If
        btnCancell.Enabled = False
        ' A later Message assignment replaces this text.
        lblState.Text = "処理をキャンセル中・・・"
        _Cancel = True
    End Sub


End Class
