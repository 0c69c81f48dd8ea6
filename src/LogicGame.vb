' Draws whichever screen the Scene number selects, using textures from ResursGame and field state
' from PoleGame. On the level menu, the same drawing pass also turns a left click into a chosen
' level. Shared module fields hold the sprite batch, the pointer position t1, the frame value fps,
' the tank and the fixed pools of Am and Bah objects. GamesNew clears the field, shells, effects
' and tank for a new level, while Zapomnit and Vostanovit keep and later return layer 4 of the
' field. SaveGame and LoadGame move the per-level star values through ResursGame.FilR under the
' keys Combat and Combats; Scenes only issues Draw calls, so it must run between the sprite
' batch's Begin and End.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Microsoft.Xna.Framework.Content
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Audio

Module LogicGame
    ''' <summary>
    ''' Every Draw and DrawString in this module goes through this one batch.
    ''' </summary>
    Public WithEvents spriteBatch As SpriteBatch
    ''' <summary>
    ''' Scales the per-call step of the pulsing alpha on the title screen, so the pulse speed
    ''' follows this value.
    ''' </summary>
    Public fps As Single
    ''' <summary>
    ''' Compared against tile bounds in scene 5 as the pointer position in screen pixels.
    ''' </summary>
    Public t1 As Vector2
    ''' <summary>
    ''' Am is declared with upper bound AmmoS, so it has 9 slots, 0 to 8, which is the range
    ''' GamesNew loops over.
    ''' </summary>
    Public Const AmmoS As Integer = 8
    Public Rnd As New Random          ' случайное число
    ''' <summary>
    ''' Scene 5 takes a click only while Dn is False; choosing a level sets it True so the same held
    ''' press is not read again.
    ''' </summary>
    Public Dn As Boolean = True
    Public bN As Integer = 0
    Public StartGame As Boolean = False          ' начали новую игру
    Public StopGame As Boolean = True          ' стоп игры - процессор отключен
    Public Tank As New TankC            'танк
    Public Am(AmmoS) As AmmoC                     ' снаряды
    ''' <summary>
    ''' Nine slots, 0 to 8, matching the loops in BahNew and GamesNew.
    ''' </summary>
    Public Bah(8) As BahC           ' бах массив
    ''' <summary>
    ''' Alpha value that swings between 127 and 227; FullGames True means it is rising.
    ''' </summary>
    Private FullGamesN As Single = 180
    Private FullGames As Boolean = False
    ''' <summary>
    ''' Starts at 3, so the first frame draws the title screen.
    ''' </summary>
    Public Scene As Integer = 3
    Public Sub Scenes()

        Select Case Scene
            Case 1            'заставка магов

            Case 2

            Case 3            'заставка

                spriteBatch.Draw(ResursGame.MenuT, New Vector2(0, 0), New Rectangle(0, 0, 800, 480), Color.White)
                spriteBatch.Draw(ResursGame.AllT, New Vector2(627, 221), New Rectangle(0, 186, 151, 151), Color.White)
                spriteBatch.Draw(ResursGame.AllT, New Vector2(500, 331), New Rectangle(163, 186, 128, 128), Color.White)

                ' Example: if 0.1 × fps is 6 and the value is falling from 180, it goes 174 … 132,
                ' then 126 is clamped to 127 and the direction flips to rising.
                If FullGames Then
                    FullGamesN = FullGamesN + 0.1 * fps
                    If FullGamesN > 227 Then
                        FullGames = False
                        FullGamesN = 227
                    End If
                Else
                    FullGamesN = FullGamesN - 0.1 * fps
                    If FullGamesN < 127 Then
                        FullGames = True
                        FullGamesN = 127
                    End If
                End If
                ' DlT appears only when Mag is False and more than 11 levels are recorded in
                ' L(0,0); its alpha stays within 127 to 227, so CByte never overflows.
                If Not ResursGame.Mag And LevelsGame.L(0, 0) > 11 Then
                    spriteBatch.Draw(ResursGame.DlT, New Vector2(427, 125), Color.FromNonPremultiplied(255, 255, 255, CByte(FullGamesN)))    ' full версия 
                End If

                spriteBatch.Draw(ResursGame.AllT, New Vector2(-12, 368), New Rectangle(490, 630, 118, 118), Color.FromNonPremultiplied(255, 255, 255, 233))

                spriteBatch.DrawString(ResursGame.sFs, "v 1.3", New Vector2(736, 455), Color.White)

                ' The same text is drawn twice in black at one-pixel offsets and then in white,
                ' giving a shadow behind the white line.
                spriteBatch.DrawString(ResursGame.sFs, "Right button - returns to the previous menu", New Vector2(151, 457), Color.Black)
                spriteBatch.DrawString(ResursGame.sFs, "Right button - returns to the previous menu", New Vector2(150, 456), Color.Black)
                spriteBatch.DrawString(ResursGame.sFs, "Right button - returns to the previous menu", New Vector2(149, 455), Color.White)

            Case 4

            Case 5            'меню 1

                spriteBatch.Draw(ResursGame.MenuT, New Vector2(0, 0), New Rectangle(0, 480, 800, 480), Color.White)

                Tuman(False)  ' за отрицательные три
                ' нарисовали меню 1
                Dim nomerLevel As Integer = 0          ' № уровня
                Dim pos As New Vector2
                Dim d As Single
                ' A 4 by 6 grid gives 24 levels numbered row by row; tile x runs 9, 143 … 679 and
                ' y runs 18, 136, 254, 372.
                For row = 0 To 3
                    For column = 0 To 5
                        pos.X = 9 + column * (125 + 9)
                        pos.Y = 18 + row * (112 + 6)
                        nomerLevel = nomerLevel + 1

                        ' The mouse state is read for every tile, and the hit test uses t1 rather
                        ' than this state's position.
                        Dim mState As MouseState = Mouse.GetState()
                        If mState.LeftButton = ButtonState.Pressed And Not Dn Then
                            ' A level is clickable when its number is at most L(0,0) + 1; with
                            ' L(0,0) = 3, levels 1 to 4 respond and 5 to 24 do not.
                            If LevelsGame.L(0, 0) + 2 > nomerLevel Then
                                If t1.X > pos.X And t1.X < pos.X + 125 And t1.Y > pos.Y And t1.Y < pos.Y + 112 Then
                                    LevelsGame.LT = nomerLevel
                                    LevelsGame.Levels()
                                    Scene = 9
                                    Dn = True
                                End If
                            End If
                        End If

                        ' Three tile states: numbers up to L(0,0) are completed, L(0,0) + 1 is the
                        ' open next level, and higher ones are locked.
                        If LevelsGame.L(0, 0) + 1 > nomerLevel Then
                            spriteBatch.Draw(ResursGame.AllT, pos, New Rectangle(0, 350, 125, 112), Color.White)   ' лошать с лавром

                            ' Single-digit numbers shift 5 pixels right so they sit where
                            ' two-digit numbers do.
                            If nomerLevel > 9 Then
                                d = 0
                            Else
                                d = 5
                            End If
                            ' номер уровня
                            spriteBatch.DrawString(ResursGame.sFs, nomerLevel.ToString, New Vector2(pos.X + 81 + d, pos.Y + 61 + 4), Color.White)

                            ' On a completed tile the left star is always lit, the middle one is
                            ' lit when L(n, 0) > 0, and the right one when L(n, 1) > 0.
                            spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X - 5, pos.Y - 13), New Rectangle(136, 344, 57, 55), Color.White)      ' ЗВЕЗДЫ
                            If LevelsGame.L(nomerLevel, 0) > 0 Then
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 36, pos.Y - 21), New Rectangle(136, 344, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 255)) ' ЗВЕЗДЫ
                            Else
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 36, pos.Y - 21), New Rectangle(136, 399, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 250)) ' ЗВЕЗДЫ
                            End If
                            If LevelsGame.L(nomerLevel, 1) > 0 Then
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 77, pos.Y - 13), New Rectangle(136, 344, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 255)) ' ЗВЕЗДЫ 
                            Else
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 77, pos.Y - 13), New Rectangle(136, 399, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 250)) ' ЗВЕЗДЫ
                            End If
                        Else
                            ' The open next level shows all three stars in the grey region at
                            ' alpha 18.
                            If LevelsGame.L(0, 0) + 2 > nomerLevel Then


                                spriteBatch.Draw(ResursGame.AllT, pos, New Rectangle(0, 350, 125, 112), Color.White)   ' лошать с лавром

                                If nomerLevel > 9 Then
                                    d = 0
                                Else
                                    d = 5
                                End If
                                ' номер уровня
                                spriteBatch.DrawString(ResursGame.sFs, nomerLevel.ToString, New Vector2(pos.X + 81 + d, pos.Y + 61 + 4), Color.White)

                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X - 5, pos.Y - 13), New Rectangle(136, 399, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18))    ' ЗВЕЗДЫ
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 36, pos.Y - 21), New Rectangle(136, 399, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18)) ' ЗВЕЗДЫ
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 77, pos.Y - 13), New Rectangle(136, 399, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18)) ' ЗВЕЗДЫ
                            Else
                                ' Locked tiles draw at alpha 127, with the lit star region at
                                ' alpha 18.
                                spriteBatch.Draw(ResursGame.AllT, pos, New Rectangle(0, 350, 125, 112), Color.FromNonPremultiplied(255, 255, 255, 127))   ' лошать с лавром
                                If nomerLevel > 9 Then
                                    d = 0
                                Else
                                    d = 5
                                End If
                                ' номер уровня
                                spriteBatch.DrawString(ResursGame.sFs, nomerLevel.ToString, New Vector2(pos.X + 81 + d, pos.Y + 61 + 4), Color.White)

                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X - 5, pos.Y - 13), New Rectangle(136, 344, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18))    ' ЗВЕЗДЫ
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 36, pos.Y - 21), New Rectangle(136, 344, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18)) ' ЗВЕЗДЫ
                                spriteBatch.Draw(ResursGame.AllT, New Vector2(pos.X + 77, pos.Y - 13), New Rectangle(136, 344, 57, 55), Color.FromNonPremultiplied(255, 255, 255, 18)) ' ЗВЕЗДЫ

                            End If
                        End If
                    Next
                Next

            Case 6

            Case 7

            Case 8

            Case 9            'уровень


                ' The playing field itself is drawn entirely by PoleGame.
                PoleGame.DrawPole()

            Case 10

            Case 11

            Case 12        ' выйграши

                PoleGame.DrawPole()

                spriteBatch.Draw(ResursGame.AllT, New Vector2(729, 408), New Rectangle(227, 0, 76, 66), Color.White)       ' pay

                ' Drawn after the field and the button so it dims them, and before the panel so
                ' the panel stays unshaded on top.
                Tuman(True)               ' за всеми объектами

                spriteBatch.Draw(ResursGame.WinT, New Vector2(120, 120), New Rectangle(0, 0, 540, 240), Color.White)       ' die
                spriteBatch.Draw(ResursGame.AllT, New Vector2(145, 136), New Rectangle(210, 339, 259, 72), Color.White)               ' win1

                spriteBatch.Draw(ResursGame.AllT, New Vector2(533, 233), New Rectangle(0, 186, 151, 151), Color.White)      'замок победа
                spriteBatch.Draw(ResursGame.AllT, New Vector2(500, 93), New Rectangle(0, 490, 128, 128), Color.White)          'мусор
                spriteBatch.Draw(ResursGame.AllT, New Vector2(412, 209), New Rectangle(303, 203, 101, 101), Color.White)

            Case 13

            Case 14

            Case 15


                PoleGame.DrawPole()

                spriteBatch.Draw(ResursGame.AllT, New Vector2(729, 408), New Rectangle(227, 0, 76, 66), Color.White)       ' pay

                Tuman(True)               ' за всеми объектами

                spriteBatch.Draw(ResursGame.WinT, New Vector2(120, 120), New Rectangle(0, 0, 540, 240), Color.White)       ' die
                spriteBatch.Draw(ResursGame.AllT, New Vector2(145, 136), New Rectangle(208, 418, 259, 81), Color.White)      ' pay

                ' Fuel is tested first, so if both Fuel and Armor are 0 the fuel picture is shown;
                ' if neither is 0, no castle is drawn here.
                If Tank.Fuel = 0 Then
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(533, 233), New Rectangle(163, 630, 151, 151), Color.White)        'замок поражениR
                ElseIf Tank.Armor = 0 Then
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(533, 233), New Rectangle(326, 630, 151, 151), Color.White)        'замок поражение
                End If
                spriteBatch.Draw(ResursGame.AllT, New Vector2(500, 93), New Rectangle(0, 490, 128, 128), Color.White)        'мусор
                spriteBatch.Draw(ResursGame.AllT, New Vector2(412, 209), New Rectangle(303, 203, 101, 101), Color.White)

            Case 16

            Case 17


            Case 18    'победа

                PoleGame.DrawPole()

                spriteBatch.Draw(ResursGame.AllT, New Vector2(729, 408), New Rectangle(227, 0, 76, 66), Color.White)       ' pay

                Tuman(True)               ' за всеми объектами

                spriteBatch.Draw(ResursGame.WinT, New Vector2(120, 120), New Rectangle(0, 0, 540, 240), Color.White)       ' die
                spriteBatch.Draw(ResursGame.AllT, New Vector2(135, 127), New Rectangle(208, 511, 311, 100), Color.White)      ' new win

                ' The first star is always lit, the second needs PoleGame.Vrag False, and the
                ' third needs Tank.Armor above 2; unearned stars use the grey region at alpha 180.
                spriteBatch.Draw(ResursGame.AllT, New Vector2(146, 314), New Rectangle(347, 91, 95, 95), Color.White)             ' зввезда
                If Not PoleGame.Vrag Then
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(226, 314), New Rectangle(347, 91, 95, 95), Color.White) ' зввезда
                Else
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(226, 314), New Rectangle(437, 91, 95, 95), Color.FromNonPremultiplied(255, 255, 255, 180)) ' зввезда
                End If
                If Tank.Armor > 2 Then
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(306, 314), New Rectangle(347, 91, 95, 95), Color.White) ' зввезда
                Else
                    spriteBatch.Draw(ResursGame.AllT, New Vector2(306, 314), New Rectangle(437, 91, 95, 95), Color.FromNonPremultiplied(255, 255, 255, 180)) ' зввезда
                End If

                ' The HelpT strip appears on this screen only for levels 1 to 5.
                If LevelsGame.LT < 6 Then
                    spriteBatch.Draw(ResursGame.HelpT, New Vector2(5, 365), New Rectangle(4, 494, 630, 118), Color.White)
                End If

                spriteBatch.Draw(ResursGame.AllT, New Vector2(533, 233), New Rectangle(0, 630, 151, 151), Color.White)     'замок победа
                spriteBatch.Draw(ResursGame.AllT, New Vector2(500, 93), New Rectangle(0, 490, 128, 128), Color.White)          'мусор
                spriteBatch.Draw(ResursGame.AllT, New Vector2(412, 209), New Rectangle(303, 203, 101, 101), Color.White)

            Case 19

            Case 20

            Case 21
                PoleGame.DrawPole()
                ' The help image covers the whole field at alpha 210, so the field shows faintly
                ' through it.
                spriteBatch.Draw(ResursGame.HelpT, New Vector2(0, 0), New Rectangle(0, 0, 800, 480), Color.FromNonPremultiplied(255, 255, 255, 210)) ' pay

        End Select
    End Sub

    ''' <summary>
    ''' X and Y go straight to Formiruem on the free slot; a slot becomes free again once its
    ''' EffectPause is back to 0, which GamesNew also forces.
    ''' </summary>
    Public Sub BahNew(X As Single, Y As Single)
        ' This takes the first slot with EffectPause = 0. When all nine slots are busy, nothing is
        ' spawned and no sound plays.
        For i = 0 To 8
            If Bah(i).EffectPause = 0 Then
                Bah(i).Formiruem(X, Y)
                ResursGame.BahS.Play()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resets a 12 by 8 field, the shells, the effects and the tank before a level starts.
    ''' </summary>
    Public Sub GamesNew()
        PoleGame.NoAmmo = 0              ' обнуразуем 

        Dim i As Integer = 0
        Dim j As Integer = 0

        ' Обновляем поле 
        For j = 0 To 7
            For i = 0 To 11
                PoleGame.P(i, j, 0) = 0  ' обычная ячейка
                PoleGame.P(i, j, 1) = 0   ' кол-во жизней
                PoleGame.P(i, j, 2) = 0
                PoleGame.P(i, j, 3) = 0
                PoleGame.P(i, j, 4) = 0
                PoleGame.P(i, j, 5) = 0    ' после перемещения
                PoleGame.Ptemp(i, j) = 0   ' туман  
            Next
        Next

        ' One loop covers both pools because Am and Bah each have 9 slots.
        For i = 0 To 8                ' обновляем все снаряды
            Am(i).vN = 0
            Bah(i).EffectPause = 0
        Next

        ' The tank is put back with these fixed arguments at every new game.
        Tank.StParametrs(11, 7, 3, 78, 1)             ' Cтавим танк

        ' The value 255 is set here as the starting PoleGame.aT.
        PoleGame.aT = 255             ' Плотность тумана

    End Sub
    ''' <summary>
    ''' This draws 14 by 8 tiles of 60 pixels, 840 by 480 in all, which covers the 800 wide screen.
    ''' It draws only when PoleGame.Xd is 100. Alpha is 99 for False and 190 for True.
    ''' </summary>
    Public Sub Tuman(panel As Boolean)
        Dim I As Integer = 0            ' глобальные переменные
        Dim J As Integer = 0
        Dim pkt As New Vector2
        Dim aT As Byte = 0
        If Not panel Then
            aT = 99
        Else
            aT = 190
        End If
        For J = 0 To 7                  '  все столбики
            For I = 0 To 13               ' все ряды
                pkt.X = I * 60      ' координаты
                pkt.Y = J * 60
                ' Xd is tested per tile, so when it is not 100 the loops still run but nothing is
                ' drawn.
                If PoleGame.Xd = 100 Then
                    spriteBatch.Draw(ResursGame.PoleT, pkt, New Rectangle(360, 240, 60, 60), Color.FromNonPremultiplied(255, 255, 255, aT))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Subtracts 360 once before converting; for example, 450 becomes 90, which gives π/2, about
    ''' 1.5708.
    ''' </summary>
    Public Function Radian(gradus As Single) As Single         ' из градусов в Радианы
        If gradus >= 360 Then
            gradus -= 360
        End If
        Radian = gradus * (2 * Math.PI / 360)   ' сохранили угол * в радианах
    End Function
    Public Sub SaveGame()
        ' Writes 25 entries, index 0 included, so L(0, 0), which the menu reads as the progress
        ' counter, is saved along with the per-level stars.
        For J = 0 To 24       ' сохраняем все уровни 
            ResursGame.FilR.WriteInteger("Combat", J.ToString, LevelsGame.L(J, 0))   ' звезды рабочие
            ResursGame.FilR.WriteInteger("Combats", J.ToString, LevelsGame.L(J, 1))   ' звезды пустые 
        Next
    End Sub
    Public Sub LoadGame()
        For J = 0 To 24
            ' A key that is missing comes back as 0; with no save at all, L(0, 0) = 0 and only
            ' level 1 can be picked on the menu.
            LevelsGame.L(J, 0) = ResursGame.FilR.GetInteger("Combat", J.ToString, 0)      ' возманём сохраненку 
            LevelsGame.L(J, 1) = ResursGame.FilR.GetInteger("Combats", J.ToString, 0)
        Next
    End Sub
    ''' <summary>
    ''' Copies layer 4 of every cell into Zap; it must run before Vostanovit, which reads Zap back.
    ''' </summary>
    Public Sub Zapomnit()           ' запомнить расположение объектов   
        For j = 0 To 7                      'Запоминаем массив
            For i = 0 To 11
                PoleGame.Zap(i, j) = PoleGame.P(i, j, 4)
            Next
        Next
    End Sub
    Public Sub Vostanovit()         ' восстановления
        For j = 0 To 7                      'Восстанавливаем массив
            For i = 0 To 11
                PoleGame.P(i, j, 4) = PoleGame.Zap(i, j)
                ' When a restored cell has a layer 4 value above 0, its layer 3 is reset to 0
                ' unless that value is 4 or more, which is kept.
                If PoleGame.P(i, j, 4) > 0 And PoleGame.P(i, j, 3) < 4 Then ' меняем картинку для других объетов
                    PoleGame.P(i, j, 3) = 0
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' UseShellExecute True hands the address to the system's default handler; any failure is
    ''' caught and ignored, so the game keeps running.
    ''' </summary>
    Public Sub OpenURL()
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("http://games.example") With {.UseShellExecute = True})
        Catch ex As Exception
            'Ошибка открытия сайта
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as OpenURL with a different address; exceptions are swallowed in the same way.
    ''' </summary>
    Public Sub OpenURLFull()
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("http://games.example/break-in") With {.UseShellExecute = True})
        Catch ex As Exception
            'Ошибка открытия сайта
        End Try
    End Sub
End Module
