''' <summary>
''' Empty class; it declares no members and holds no state.
''' </summary>
Public Class sisVariables

   
End Class
