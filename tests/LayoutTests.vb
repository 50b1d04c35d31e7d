''' <summary>frmMain の画面定義: コードが読むコントロールがすべて作られ、フォームまでつながる場所に置かれていること。</summary>
Public Class LayoutTests

    ''' <summary>InitializeComponent 以外のメソッドの IL から、呼び出している WithEvents プロパティの名前を集める。</summary>
    Private Shared Function NamesReadByCode(t As Type, eventProps As HashSet(Of String)) As HashSet(Of String)
        Dim names As New HashSet(Of String)
        ' Every method frmMain itself declares is scanned, public or not, shared or instance;
        ' DeclaredOnly leaves out inherited ones.
        For Each m As MethodInfo In t.GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            ' InitializeComponent creates every control, so a read there proves nothing; property
            ' accessor bodies are not scanned either.
            If m.Name = "InitializeComponent" OrElse m.Name.StartsWith("get_") OrElse m.Name.StartsWith("set_") Then Continue For
            Dim body As MethodBody = m.GetMethodBody()
            If body Is Nothing Then Continue For
            Dim il As Byte() = body.GetILAsByteArray()
            ' Raw byte scan: each position holding the call (0x28) or callvirt (0x6F) opcode byte
            ' is read as a 4-byte token, and stopping at Length - 5 keeps those four bytes inside
            ' the array.
            For i As Integer = 0 To il.Length - 5
                If il(i) <> &H28 AndAlso il(i) <> &H6F Then Continue For
                Dim token As Integer = BitConverter.ToInt32(il, i + 1)
                ' A top byte of 6 marks a MethodDef token of this module; operand bytes that only
                ' look like an opcode give other tokens or fail to resolve, and the Catch drops
                ' those.
                If (token >> 24) <> 6 Then Continue For
                Try
                    Dim called As MethodBase = t.Module.ResolveMethod(token)
                    ' Only frmMain's own getters of WithEvents properties count; Substring(4)
                    ' removes "get_", so get_TabMain gives TabMain.
                    If called.DeclaringType Is t AndAlso called.Name.StartsWith("get_") AndAlso eventProps.Contains(called.Name.Substring(4)) Then names.Add(called.Name.Substring(4))
                Catch ex As ArgumentException
                End Try
            Next
        Next
        Return names
    End Function

    <Fact>
    Public Sub EveryControlTheCodeReadsIsCreatedAndPlacedOnTheForm()
        Using form As New frmMain
            Dim t As Type = GetType(frmMain)
            Dim eventProps As New HashSet(Of String)
            ' Fields carrying AccessedThroughPropertyAttribute name the property that wraps them,
            ' and that set limits which getters the scan counts.
            For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim a = f.GetCustomAttribute(Of System.Runtime.CompilerServices.AccessedThroughPropertyAttribute)()
                If a IsNot Nothing Then eventProps.Add(a.PropertyName)
            Next
            Dim read As HashSet(Of String) = NamesReadByCode(t, eventProps)
            ' Checks the scan itself: a handful of names would mean the IL search failed, not that
            ' the form is fine.
            Assert.True(read.Count > 200, "コードが読むコントロール: " & read.Count)
            Dim missing As New List(Of String)
            For Each name As String In read
                Dim value As Object = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
                If value Is Nothing Then missing.Add(name & " (未作成)") : Continue For
                Dim c As Control = TryCast(value, Control)
                If c Is Nothing OrElse TypeOf c Is frmMain Then Continue For
                ' Walks up to the form; a control whose parent is not a TabPage is reported if it
                ' reaches past the parent's client area, e.g. Right 310 in a parent 300 wide.
                Do While c.Parent IsNot Nothing AndAlso Not TypeOf c.Parent Is frmMain
                    If Not TypeOf c.Parent Is TabPage AndAlso (c.Right > c.Parent.ClientSize.Width OrElse c.Bottom > c.Parent.ClientSize.Height) Then missing.Add(name & " (" & c.Name & " が " & c.Parent.Name & " の外)")
                    c = c.Parent
                Loop
                ' The walk ends at a Nothing parent only when frmMain was never reached, so the
                ' control was never attached.
                If c.Parent Is Nothing Then missing.Add(name & " (フォームに置かれていない)")
            Next
            Assert.Empty(missing)
        End Using
    End Sub

End Class
