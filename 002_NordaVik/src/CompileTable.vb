' Declares a CompileTable class with no members of its own here.
Imports FlexCell
Imports Newtonsoft.Json

Public Class CompileTable



End Class
