''' <summary>
''' Tracks undo and redo history as two stacks of ICommand. RunCommand applies a command through its
''' Redo and records it, while Undo and Redo move the top command between the stacks after invoking
''' it. Recording any new command discards the redo history.
''' </summary>
Public Class CommandManager

    Protected UndoCommands As Stack(Of ICommand)
    Protected RedoCommands As Stack(Of ICommand)

    Public Sub New()
        UndoCommands = New Stack(Of ICommand)()
        RedoCommands = New Stack(Of ICommand)()
    End Sub

    Public Sub RunCommand(command As ICommand)
        ' The command is applied before it is recorded, so if Redo throws, nothing is pushed.
        command.Redo()
        AddUndoCommand(command)
    End Sub

    Public Sub AddUndoCommand(command As ICommand)
        UndoCommands.Push(command)
        If RedoCommands.Count > 0 Then
            ClearRedoCommands()
        End If
    End Sub

    Public Sub ClearUndoCommands()
        UndoCommands.Clear()
    End Sub

    Public Sub ClearRedoCommands()
        RedoCommands.Clear()
    End Sub

    Public Sub ClearCommands()
        ClearUndoCommands()
        ClearRedoCommands()
    End Sub

    Public Sub Undo()
        ' Calling Undo or Redo with an empty stack does nothing.
        If UndoCommands.Count > 0 Then
            Dim command As ICommand = UndoCommands.Pop()
            command.Undo()
            RedoCommands.Push(command)
        End If
    End Sub

    Public Sub Redo()
        If RedoCommands.Count > 0 Then
            Dim command As ICommand = RedoCommands.Pop()
            command.Redo()
            UndoCommands.Push(command)
        End If
    End Sub

End Class
