<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs a job on one long-lived UI thread, as the program runs, and answers the
''' modal dialogs and message boxes it opens.
''' </summary>
Public Module Ui
    ''' <summary>Texts of the message boxes shown during the last Run.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private _host As Control

    ''' <summary>
    ''' Runs job on the UI thread. answer gets each modal form other than a message box and
    ''' returns the result that closes it (None leaves it open, e.g. after it clicked a button).
    ''' Message boxes are recorded and closed with messageResult.
    ''' </summary>
    Public Sub Run(job As Action, Optional answer As Func(Of Form, DialogResult) = Nothing, Optional messageResult As DialogResult = DialogResult.OK)
        Host.Invoke(Sub()
                        Messages.Clear()
                        Dim answering As New HashSet(Of Form)
                        Using t As New Windows.Forms.Timer With {.Interval = 100}
                            AddHandler t.Tick, Sub()
                                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                       If Not f.Modal OrElse Not f.Visible OrElse answering.Contains(f) Then Continue For
                                                       If f.GetType().Name = "MessageBoxForm" Then
                                                           Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                                           f.DialogResult = messageResult
                                                       ElseIf answer IsNot Nothing Then
                                                           answering.Add(f)
                                                           Try
                                                               Dim r = answer(f)
                                                               If r <> DialogResult.None Then f.DialogResult = r
                                                           Finally
                                                               answering.Remove(f)
                                                           End Try
                                                       Else
                                                           f.DialogResult = DialogResult.Cancel
                                                       End If
                                                   Next
                                               End Sub
                            t.Start()
                            job()
                            t.Stop()
                        End Using
                    End Sub)
    End Sub

    ''' <summary>Clicks the named button or menu item of a form the way a user does.</summary>
    Public Sub Click(owner As Object, name As String)
        Dim item = Member(owner, name)
        If TypeOf item Is ToolStripItem Then
            DirectCast(item, ToolStripItem).PerformClick()
        Else
            DirectCast(item, Button).PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a grid cell with the mouse as a user does: down, up, click.</summary>
    Public Sub ClickCell(grid As FlexCell.Grid, row As Integer, col As Integer, Optional clicks As Integer = 1)
        Dim b As Rectangle = grid.Cell(row, col).Bounds
        Dim e As New MouseEventArgs(MouseButtons.Left, clicks, b.X + b.Width \ 2, b.Y + b.Height \ 2, 0)
        For Each name In If(clicks = 2, {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick", "OnDoubleClick", "OnMouseDoubleClick"}, {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"})
            Dim m = GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            m.Invoke(grid, {If(name = "OnClick" OrElse name = "OnDoubleClick", CObj(EventArgs.Empty), e)})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Answers Mono's file dialog: types the file name and presses its Open/Save button.</summary>
    Public Function PickFile(f As Form, file As String) As DialogResult
        Dim dlg = Member(f, "owner")
        DirectCast(Member(dlg, "fileNameComboBox"), ComboBox).Text = file
        DirectCast(Member(dlg, "openSaveButton"), Button).PerformClick()
        Return DialogResult.None
    End Function

    ''' <summary>Runs sql on the database conn through the program's DbExecutor.</summary>
    Public Function Query(conn As String, sql As String) As DataTable
        Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, conn)
            db.Open()
            Return db.ExecuteDataTable(sql, True)
        End Using
    End Function

    ''' <summary>Reads a field or property of the program's objects, public or not.</summary>
    Public Function Member(owner As Object, name As String) As Object
        Dim flags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
        Dim t As Type = If(TypeOf owner Is Type, DirectCast(owner, Type), owner.GetType())
        Dim target = If(TypeOf owner Is Type, Nothing, owner)
        Do While t IsNot Nothing
            Dim p = t.GetProperty(name, flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(target)
            Dim f = t.GetField(name, flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(name)
    End Function

    Private ReadOnly Property Host As Control
        Get
            If _host Is Nothing Then
                Dim ready As New ManualResetEvent(False)
                Dim th As New Thread(Sub()
                                         _host = New Control()
                                         _host.CreateControl()
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
                th.IsBackground = True
                th.SetApartmentState(ApartmentState.STA)
                th.Start()
                ready.WaitOne()
            End If
            Return _host
        End Get
    End Property
End Module
