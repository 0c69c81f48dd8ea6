''' <summary>
''' The 12 by 8 board of 60 pixel cells: its layers, the fog, the side panel and the play button.
''' </summary>
Module PoleGame
    ''' <summary>
    ''' Layers: 0 terrain, 1 water, 2 road and bridge, 3 objects, 4 the player's markers, 5 enemy guns.
    ''' </summary>
    Public P(11, 7, 5) As Integer
    Public Zap(11, 7) As Integer            ' слой 4 до старта
    Public Ptemp(11, 7) As Single           ' перезарядка пушки
    Public aT As Single = 255               ' плотность тумана
    Public NoAmmo As Single = 0             ' нет патронов
    Public Vrag As Boolean = False          ' стоит хоть одна пушка
    Public Xd As Integer = 100
    Public Sub DrawPole()
        Dim v As Integer
        Vrag = False
        For j = 0 To 7
            For i = 0 To 11
                Kletka(i, j, P(i, j, 0) * 60, 0)                         ' земля
                If P(i, j, 1) > 999 Then Kletka(i, j, 180, 0) ' вода
                v = P(i, j, 2)
                If v > 0 And v < 100 Then Kletka(i, j, 240, 0) ' дорога
                If v >= 100 Then Kletka(i, j, 300, 0) ' мост
                v = P(i, j, 3)
                Select Case v
                    Case 1 To 3 : Kletka(i, j, (v - 1) * 60, 60)         ' деревья
                    Case 10 To 12 : Kletka(i, j, 180 + (v - 10) * 60, 60) ' мины
                    Case 15 : Kletka(i, j, 360, 60)                      ' патроны
                    Case 16 : Kletka(i, j, 0, 120)                       ' топливо
                    Case 20 To 22 : Kletka(i, j, 60 + (v - 20) * 60, 120) ' блоки
                    Case 50 To 54 : Kletka(i, j, 240, 120)               ' армия врага
                    Case 9999 : Kletka(i, j, 360, 0)                     ' финиш
                End Select
                If P(i, j, 4) > 0 Then Kletka(i, j, (P(i, j, 4) - 1) * 60, 180) ' стрелки и выстрел
                v = P(i, j, 5)
                If v > 100 And v < 201 Then
                    ' The last digit is the direction (1 up .. 4 left) and the tens digit the damage.
                    Kletka(i, j, 300, 180, (v Mod 10 - 1) * 90)
                    Vrag = True
                    Enemy.Pricel(i, j, v Mod 10, (v Mod 100) \ 10)
                ElseIf v > 200 Then
                    Kletka(i, j, 0, 240)                                 ' подбитая пушка
                End If
                If Not LogicGame.StopGame And Ptemp(i, j) > 0 Then Ptemp(i, j) -= 0.01F * LogicGame.fps
            Next
        Next

        LogicGame.Tank.Draw()
        For i = 0 To LogicGame.AmmoS
            LogicGame.Am(i).Draw()
        Next
        For i = 0 To 8
            LogicGame.Bah(i).Draw()
        Next

        ' The fog thins from aT to 0, 255 takes about 2550 fps units.
        If aT > 0 Then
            For j = 0 To 7
                For i = 0 To 11
                    LogicGame.spriteBatch.Draw(ResursGame.PoleT, New Vector2(i * 60, j * 60), New Rectangle(360, 240, 60, 60), Color.FromNonPremultiplied(255, 255, 255, CInt(aT)))
                Next
            Next
            aT -= 0.1F * LogicGame.fps
            If aT < 0 Then aT = 0
        End If

        ' Панель
        LogicGame.spriteBatch.Draw(ResursGame.PanelT, New Vector2(720, 0), Color.White)
        LogicGame.spriteBatch.DrawString(ResursGame.sFs, "Ammo " & LogicGame.Tank.Ammo, New Vector2(726, 20), Color.White)
        LogicGame.spriteBatch.DrawString(ResursGame.sFs, "Armor " & LogicGame.Tank.Armor, New Vector2(726, 50), Color.White)
        LogicGame.spriteBatch.DrawString(ResursGame.sFs, "Fuel " & CInt(LogicGame.Tank.Fuel), New Vector2(726, 80), Color.White)
        If NoAmmo > 0 Then
            LogicGame.spriteBatch.DrawString(ResursGame.sFs, "No ammo", New Vector2(726, 110), Color.FromNonPremultiplied(255, 0, 0, CInt(NoAmmo)))
            NoAmmo -= 0.1F * LogicGame.fps
        End If
        LogicGame.spriteBatch.Draw(ResursGame.AllT, New Vector2(729, 408), New Rectangle(227, 0, 76, 66), Color.White)       ' pay

        ' Play: only on the board before the run; the help board never starts one.
        If LogicGame.Scene = 9 And Not LogicGame.StartGame Then
            Dim mState As MouseState = Mouse.GetState()
            If mState.LeftButton = ButtonState.Pressed And Not LogicGame.Dn And LogicGame.t1.X > 729 And LogicGame.t1.Y > 408 And LogicGame.t1.Y < 474 Then
                LogicGame.Zapomnit()
                LogicGame.StartGame = True
                LogicGame.StopGame = False
                LogicGame.Dn = True
                ResursGame.MotorT.Play()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the 60 pixel tile (sx, sy) of PoleT on cell (x, y), turned by ugol degrees about its centre.
    ''' </summary>
    Private Sub Kletka(ByVal x As Integer, ByVal y As Integer, ByVal sx As Integer, ByVal sy As Integer, Optional ByVal ugol As Single = 0)
        LogicGame.spriteBatch.Draw(ResursGame.PoleT, New Vector2(x * 60 + 30, y * 60 + 30), New Rectangle(sx, sy, 60, 60), Color.White, LogicGame.Radian(ugol), New Vector2(30, 30), New Vector2(1, 1), SpriteEffects.None, 0)
    End Sub
End Module
