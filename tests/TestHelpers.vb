''' <summary>Calls into the program as its controls would: private handlers by name, clicks without a visible window.</summary>
Friend Module TestHelpers

    Private Const AllMembers As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Runs a member of obj (private ones too) with the given arguments.</summary>
    Function CallPrivate(obj As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        Dim target As Object = If(TypeOf obj Is Type, Nothing, obj)
        Do While t IsNot Nothing
            For Each m As MethodInfo In t.GetMethods(AllMembers Or BindingFlags.DeclaredOnly)
                If m.Name = name AndAlso m.GetParameters().Length = args.Length Then
                    Try
                        Return m.Invoke(target, args)
                    Catch ex As TargetInvocationException
                        Throw ex.InnerException
                    End Try
                End If
            Next
            t = t.BaseType
        Loop
        Throw New MissingMethodException(name)
    End Function

    ''' <summary>Raises Click as a user's click would, whether or not the control's tab is shown.</summary>
    Sub Click(c As Object)
        CallPrivate(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A new empty folder under the system temp folder.</summary>
    Function NewTempFolder() As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "mipha_t_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>Runs action while closing at once every other form that opens meanwhile (Mono shows a MsgBox as a form); returns their captions.</summary>
    Function CloseDialogsWhile(main As Form, action As Action) As List(Of String)
        Dim captions As New List(Of String)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f IsNot main AndAlso Not before.Contains(f) Then captions.Add(f.Text) : f.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return captions
    End Function

End Module
