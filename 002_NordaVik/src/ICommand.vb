''' <summary>
''' 可撤销/重做的命令
''' </summary>
Public Interface ICommand
    Sub Undo()
    Sub Redo()
End Interface
