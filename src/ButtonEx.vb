''' <summary>
''' The button that Form1 keeps off screen and focused. The arrow keys are taken as input keys,
''' so they reach ButtonEx1_KeyDown instead of moving the focus to another control.
''' </summary>
Public Class ButtonEx
    Inherits Button

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function
End Class
