' Defines a nested enumeration that names three device model kinds.
Imports Newtonsoft.Json

Public Class DTableConfigie

    Public Enum Devtype
        RCUModel
        Model_485P
        Model_485A
    End Enum

End Class
