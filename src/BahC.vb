' Runs a short particle burst. Formiruem fills 82 particles around a point, makes each at random
' either a small, fast-fading sprite or a larger, slow one, draws them once and sets EffectPause.
' Each later Draw call moves and fades every live particle by LogicGame.fps and draws those with
' alpha between 0 and 255. Once none is left alive, Draw resets EffectPause to 0.
Imports Microsoft.Xna.Framework

Public Class BahC

    ''' <summary>
    ''' Loops run from 0 to 81, so there are 82 particles. Columns 0 to 5 hold x, y, alpha, x
    ''' velocity, y velocity and kind.
    ''' </summary>
    Const ArrayElement = 81
    Dim bah(ArrayElement, 5) As Single

    Public EffectPause As Integer = 0
    ''' <summary>
    ''' One scratch position, reused for every sprite drawn by both methods.
    ''' </summary>
    Public Posision As Vector2 = Nothing

    Public Sub Draw()
        ' Draw does nothing until Formiruem sets EffectPause to 1.
        If EffectPause = 0 Then Exit Sub
        Dim Flag As Boolean = True

        For aa = 0 To ArrayElement
            If bah(aa, 2) > 0 Then
                If bah(aa, 5) = 0 Then
                    bah(aa, 0) += bah(aa, 3) * LogicGame.fps
                    bah(aa, 1) += bah(aa, 4) * LogicGame.fps
                    ' Kind 0 loses up to 53*0.04 = 2.12 alpha per fps unit, four times kind 1's
                    ' maximum.
                    bah(aa, 2) -= (LogicGame.Rnd.Next(0, 54) * 0.04F) * LogicGame.fps

                    Posision.X = bah(aa, 0)
                    Posision.Y = bah(aa, 1)
                    ' The range check keeps the Byte conversion in bounds.
                    If bah(aa, 2) > 0 And bah(aa, 2) < 255 Then LogicGame.spriteBatch.Draw(ResursGame.AllT, Posision, New Rectangle(256, 93, 8, 8), Color.FromNonPremultiplied(255, 255, 255, CType(bah(aa, 2), Byte)))

                Else
                    bah(aa, 0) += bah(aa, 3) * LogicGame.fps
                    bah(aa, 1) += bah(aa, 4) * LogicGame.fps
                    bah(aa, 2) -= (LogicGame.Rnd.Next(0, 54) * 0.01F) * LogicGame.fps

                    Posision.X = bah(aa, 0)
                    Posision.Y = bah(aa, 1)
                    If bah(aa, 2) > 0 And bah(aa, 2) < 255 Then LogicGame.spriteBatch.Draw(ResursGame.AllT, Posision, New Rectangle(233, 93, 13, 13), Color.FromNonPremultiplied(255, 255, 255, CType(bah(aa, 2), Byte)))
                End If
                Flag = False
            End If
        Next

        ' Flag stays True only when every particle's alpha is at or below zero.
        If Flag = True Then EffectPause = 0
    End Sub

    Public Sub Formiruem(ByVal x As Single, ByVal y As Single)
        For aa = 0 To ArrayElement
            If LogicGame.Rnd.Next(0, 2) = 0 Then
                ' Kind 0 starts 4 to 21 pixels from the point with alpha 250 and a speed of up to
                ' 26*0.0036 = 0.0936 per axis, with a random sign.
                bah(aa, 0) = x + LogicGame.Rnd.Next(4, 22)
                bah(aa, 1) = y + LogicGame.Rnd.Next(4, 22)
                bah(aa, 2) = 250
                bah(aa, 3) = (LogicGame.Rnd.Next(0, 27) * 0.0036F)
                bah(aa, 4) = (LogicGame.Rnd.Next(0, 27) * 0.0036F)
                bah(aa, 5) = 0

                If LogicGame.Rnd.Next(0, 2) < 1 Then bah(aa, 3) *= -1
                If LogicGame.Rnd.Next(0, 2) < 1 Then bah(aa, 4) *= -1

                Posision.X = bah(aa, 0)
                Posision.Y = bah(aa, 1)
                If bah(aa, 2) > 0 And bah(aa, 2) < 255 Then LogicGame.spriteBatch.Draw(ResursGame.AllT, Posision, New Rectangle(256, 93, 8, 8), Color.FromNonPremultiplied(255, 255, 255, CType(bah(aa, 2), Byte)))

            Else
                ' Kind 1 starts 0 to 26 pixels out with alpha 210 and a speed of at most 11*0.001
                ' = 0.011.
                bah(aa, 0) = x + LogicGame.Rnd.Next(0, 27)
                bah(aa, 1) = y + LogicGame.Rnd.Next(0, 27)
                bah(aa, 2) = 210
                bah(aa, 3) = (LogicGame.Rnd.Next(0, 12) * 0.001F)
                bah(aa, 4) = (LogicGame.Rnd.Next(0, 12) * 0.001F)
                bah(aa, 5) = 1

                If LogicGame.Rnd.Next(0, 2) < 1 Then bah(aa, 3) *= -1
                If LogicGame.Rnd.Next(0, 2) < 1 Then bah(aa, 4) *= -1

                Posision.X = bah(aa, 0)
                Posision.Y = bah(aa, 1)
                If bah(aa, 2) > 0 And bah(aa, 2) < 255 Then LogicGame.spriteBatch.Draw(ResursGame.AllT, Posision, New Rectangle(233, 93, 13, 13), Color.FromNonPremultiplied(255, 255, 255, CType(bah(aa, 2), Byte)))
            End If
        Next
        EffectPause = 1
    End Sub

End Class
