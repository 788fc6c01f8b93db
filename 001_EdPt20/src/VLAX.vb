''' <summary>
''' Evaluates LISP in the host's active document, in place of the host's Visual LISP automation
''' object: the value of the last expression comes back, nil as Nothing.
''' </summary>
Public Class VLAX

    Private ReadOnly lisp As Autodesk.AutoCAD.Interop.Lisp = cadApp.ActiveDocument.Lisp

    Public Function EvalLispExpression(ByVal lispStatement As String) As Object
        Return lisp.Evaluate(lispStatement)
    End Function

    Public Sub NullifySymbol(ByVal ParamArray symbolNames() As String)
        For Each name As String In symbolNames
            lisp.SetSymbol(name, Nothing)
        Next
    End Sub

End Class
