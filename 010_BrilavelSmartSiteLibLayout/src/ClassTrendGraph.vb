' Declares an empty class with no members or behavior.
Option Strict On
Option Explicit On
Option Infer On

Public Class ClassTrendGraph

End Class
