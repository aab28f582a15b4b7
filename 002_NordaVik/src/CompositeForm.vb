' Declares a CompositeForm class with no members of its own here.
Imports DevComponents.DotNetBar

Public Class CompositeForm


End Class
