Imports System.Reflection

''' <summary>
''' Runs forms as the program does, on one STA thread under the display (Xvfb), and answers the
''' windows that open on it: each open window that the test names is handed to its answer, and
''' every message box is closed and its text kept.
''' </summary>
Public Module modUi

    Private m_ctlUi As Control
    Private ReadOnly m_objUiLock As New Object

    ''' <summary>
    ''' The one UI thread of the tests (STA, with a message loop), as the program has one: Mono's
    ''' WindowsFormsSynchronizationContext keeps posting to the first UI thread of the process.
    ''' </summary>
    Private Function UiControl() As Control
        SyncLock m_objUiLock
            If m_ctlUi Is Nothing Then
                Dim mreReady As New Threading.ManualResetEvent(False)
                Dim thrUi As New Threading.Thread(
                    Sub()
                        m_ctlUi = New Control
                        m_ctlUi.CreateControl()
                        mreReady.Set()
                        Application.Run()
                    End Sub)
                thrUi.SetApartmentState(Threading.ApartmentState.STA)
                thrUi.IsBackground = True
                thrUi.Start()
                mreReady.WaitOne()
            End If
            Return m_ctlUi
        End SyncLock
    End Function

    ''' <summary>
    ''' Runs the action on the UI thread; while it runs, a timer there passes every other open form
    ''' of a type named in dicAnswers to its answer, once. Message boxes are closed and their texts
    ''' added to lstMessages. Rethrows what the action threw.
    ''' </summary>
    Public Sub RunSta(ByVal actAction As Action, ByVal dicAnswers As Dictionary(Of String, Action(Of Form)), Optional ByVal lstMessages As List(Of String) = Nothing)
        Dim exFailure As Exception = Nothing
        Dim mreDone As New Threading.ManualResetEvent(False)

        UiControl().BeginInvoke(CType(
            Sub()
                Dim hsAnswered As New HashSet(Of Form)
                Using tmrAnswer As New Timer With {.Interval = 200}
                    AddHandler tmrAnswer.Tick,
                        Sub()
                            For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
                                If hsAnswered.Contains(frmOpen) OrElse Not frmOpen.Visible Then Continue For
                                If frmOpen.GetType.Name = "MessageBoxForm" Then
                                    hsAnswered.Add(frmOpen)
                                    If lstMessages IsNot Nothing Then lstMessages.Add(frmOpen.Text & ": " & MessageText(frmOpen))
                                    frmOpen.Close()
                                ElseIf dicAnswers IsNot Nothing AndAlso dicAnswers.ContainsKey(frmOpen.GetType.Name) Then
                                    hsAnswered.Add(frmOpen)
                                    dicAnswers(frmOpen.GetType.Name)(frmOpen)
                                End If
                            Next
                        End Sub
                    tmrAnswer.Start()
                    Try
                        actAction()
                    Catch ex As Exception
                        exFailure = ex
                    End Try
                End Using
                mreDone.Set()
            End Sub, MethodInvoker))

        If Not mreDone.WaitOne(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The form did not close.")
        If exFailure IsNot Nothing Then Throw New ApplicationException("On the UI thread: " & exFailure.ToString, exFailure)
    End Sub

    ''' <summary>
    ''' The text of a message box: the string fields of Mono's message box form.
    ''' </summary>
    Private Function MessageText(ByVal frmBox As Form) As String
        Return String.Join(" ", frmBox.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
            Where(Function(fiField) fiField.FieldType Is GetType(String)).
            Select(Function(fiField) CStr(fiField.GetValue(frmBox))))
    End Function

    ''' <summary>
    ''' Finds a control of the form by name, at any depth.
    ''' </summary>
    Public Function FindControl(Of T As Control)(ByVal ctlParent As Control, ByVal strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True).First, T)
    End Function

    ''' <summary>
    ''' Calls a private method of a form, as its event handler would.
    ''' </summary>
    Public Function CallPrivate(ByVal objTarget As Object, ByVal strMethod As String, ByVal ParamArray aobjArgs() As Object) As Object
        Return objTarget.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(objTarget, aobjArgs)
    End Function

End Module
