#If WINDOWS Or XBOX Then
Module Program
    ''' <summary>
    ''' Главная точка входа. Здесь запускаем приложение.
    ''' </summary>
    Sub Main(ByVal args() As String)
        ' The Using block disposes the game and its graphics resources once Run returns.
        Using game As New Combat.Game1()
            game.Run()
        End Using
    End Sub
End Module
#End If
