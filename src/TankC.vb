' Drives the player's tank on its own, cell by cell, over a 12 by 8 grid of 60-pixel cells,
' reading and writing the layers of PoleGame.P. Each frame Draw runs Update, which burns fuel and
' calls Dvig to move M along the heading Dn in travel sense Dv and to apply pickups. Once Mesto
' has mapped M onto the grid, Priehal snaps the tank to the target cell's centre and calls
' Podumat, which handles finish and bridge cells, picks the next target nX,nY, or hands a turn or
' fire command to Povorot; Vistrel puts a shell into a free LogicGame.Am slot. A positive tP
' pauses movement and track laying, and Sled is a ring buffer of fading track marks.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics
'''<summary>
'''Клас для рисования танка игрока
'''</summary>
Public Class TankC
    '''<summary>
    '''Переменная количества патронов
    '''</summary>
    Public Ammo As Integer = 3
    '''<summary>
    '''Переменная количества брони
    '''</summary>
    Public Armor As Integer = 3
    '''<summary>
    '''Переменная количества топлива
    '''</summary>
    Public Fuel As Single = 78
    '''<summary>
    '''Переменные координат танка
    '''</summary>
    Public M As New Vector2
    ''' <summary>
    ''' The current cell, recomputed from M by Mesto on every move.
    ''' </summary>
    Public tX As Integer = 4, tY As Integer = 7
    '''<summary>
    '''Переменные целевых координат танка
    '''</summary>
    Public nX As Integer = 0, nY As Integer = 0
    '''<summary>
    '''Переменные угла и поворота танка
    '''</summary>
    Public tA As Single = 0, tP As Single = 0
    '''<summary>
    '''Переменные сорости танка и угла повоорота
    '''</summary>
    Public V As Single = 0.05F, Va As Single = 0.07F
    ''' <summary>
    ''' Divisor of the speed, set from the terrain in layer 0 (1.5, 2 or 2.5), or 1 on a bridge, and
    ''' doubled when reversing. With V = 0.05 on terrain 1, the step per frame is 0.025 * fps; in
    ''' reverse it is 0.0125 * fps.
    ''' </summary>
    Private vK As Single = 1
    '''<summary>
    '''Переменная направления движения танка
    '''</summary>
    Public Dv As Integer = 1, Dn As Integer = 1
    ''' <summary>
    ''' The highest row index of Sled, so the buffer has 82 rows; it is also the cap on a new mark's
    ''' alpha.
    ''' </summary>
    Private Const SlS As Integer = 81
    ''' <summary>
    ''' Countdown between track marks: it is reset to 6 and falls by 0.1 * fps per frame.
    ''' </summary>
    Private SlT As Single = 0
    ''' <summary>
    ''' The next row of Sled to write; it wraps to 0 after SlS, so the oldest mark is overwritten.
    ''' </summary>
    Private SledT As Integer = 0
    ''' <summary>
    ''' Each row holds the remaining life, which is also the alpha, then x, y and angle.
    ''' </summary>
    Private Sled(SlS, 3) As Single
    '''<summary>
    '''Процедура очистки следов
    '''</summary>
    Public Sub UbratSled()
        ' Only the life column is zeroed, because DrawSled skips any row whose life is not
        ' positive.
        For R As Integer = 0 To SlS
            Sled(R, 0) = 0
        Next
    End Sub
    '''<summary>
    '''Процедура сохранения параметров
    '''</summary>
    Public Sub StParametrs(ByVal x As Integer, ByVal y As Integer, ByVal am As Integer, ByVal fu As Single, ByVal an As Integer)
        ' Armor is always reset to full. Dn maps to an angle as 1 to 0, 2 to 90, 3 to 180 and 4 to
        ' 270 (up, right, down, left, as in Dvig); any other value leaves tA unchanged.
        Armor = 3
        tX = x
        tY = y
        Ammo = am
        Fuel = fu
        Dn = an
        If Dn = 1 Then tA = 0
        If Dn = 2 Then tA = 90
        If Dn = 3 Then tA = 180
        If Dn = 4 Then tA = 270
        UbratSled()
        ' The tank starts at the cell centre (cell 4 gives 270). Since nX,nY equal the start cell,
        ' Priehal fires as soon as the first step passes that centre, and Podumat then picks the
        ' first real target.
        M.X = tX * 60 + 30
        M.Y = tY * 60 + 30
        nX = tX
        nY = tY
    End Sub
    '''<summary>
    '''Процедура рисования танка
    '''</summary>
    Public Sub Draw()
        ' tP counts down by 0.01 * fps per frame, so the tP = 2 from a mine stalls the tank for
        ' 200 / fps frames. Update runs only once tP has reached zero.
        If LogicGame.StopGame = False Then
            If tP > 0 Then
                tP -= 0.01F * LogicGame.fps
            Else
                tP = 0
                Update()
            End If
        End If
        ' Tracks are drawn before the tank so that they lie under it. The origin (30,30) rotates
        ' the sprite about its centre, which is M.
        DrawSled()
        LogicGame.spriteBatch.Draw(ResursGame.PoleT, M, New Rectangle(360, 120, 60, 60), Color.White, LogicGame.Radian(tA), New Vector2(30, 30), New Vector2(1, 1), SpriteEffects.None, 0)
    End Sub
    '''<summary>
    '''Процедура обновление состояния танка
    '''</summary>
    Private Sub Update()
        ' Fuel falls by 0.001 * fps per frame, so a full 78 lasts 78000 / fps frames of driving.
        If Fuel > 0 Then
            Fuel -= 0.001F * LogicGame.fps
            Dvig()
        Else
            Fuel = 0
            LogicGame.Scene = 15
            LogicGame.StopGame = True
            ResursGame.MotorT.Stop()
            ResursGame.EndS.Play()
        End If
        ' This is checked after Dvig, so damage taken there ends the game in the same Update.
        If Armor < 1 Then
            Armor = 0
            LogicGame.Scene = 15
            LogicGame.StopGame = True
            ResursGame.MotorT.Stop()
            ResursGame.EndS.Play()
        End If
    End Sub
    '''<summary>
    '''Процедура Рисования гусиничных следов
    '''</summary>
    Private Sub DrawSled()
        Dim Alp As Integer
        ' A mark is laid only when the countdown expires while the tank is neither paused nor
        ' stopped. Its life is V * 2000, which is 100 for V = 0.05, capped at 81.
        If SlT > 0 Then
            SlT -= 0.1F * LogicGame.fps
        Else
            SlT = 6
            If tP = 0 And LogicGame.StopGame = False Then
                Sled(SledT, 0) = V * 2000
                Sled(SledT, 1) = M.X
                Sled(SledT, 2) = M.Y
                Sled(SledT, 3) = tA
                If Sled(SledT, 0) > SlS Then Sled(SledT, 0) = SlS
                SledT += 1
                If SledT > SlS Then SledT = 0
            End If
        End If
        For R As Integer = 0 To SlS
            If Sled(R, 0) > 0 Then
                ' The decaying life is used directly as the alpha, so the mark fades out in 81 /
                ' (0.0085 * fps) frames.
                Alp = Sled(R, 0)
                ' The 60 by 5 strip is centred on the stored position by the origin (30,3) and
                ' turned to the stored angle.
                LogicGame.spriteBatch.Draw(ResursGame.PoleT, New Vector2(Sled(R, 1), Sled(R, 2)), New Rectangle(300, 148, 60, 5), Color.FromNonPremultiplied(255, 255, 255, Alp), LogicGame.Radian(Sled(R, 3)), New Vector2(30, 3), New Vector2(1, 1), SpriteEffects.None, 0)
            End If
            ' Life keeps decreasing below zero for rows not in use; the check above keeps those
            ' rows from being drawn.
            Sled(R, 0) -= 0.0085F * LogicGame.fps
        Next
    End Sub
    '''<summary>
    '''Процедура Передвижение танка
    '''</summary>
    Private Sub Dvig()
        ' Terrain values other than 0, 1 and 2 keep the previous vK.
        Select Case PoleGame.P(tX, tY, 0)
            Case 0
                vK = 1.5
            Case 1
                vK = 2
            Case 2
                vK = 2.5
        End Select
        If PoleGame.P(tX, tY, 2) > 0 Then
            'если по мосту,то на полную скорость ехать можно
            vK = 1
        End If
        If Dv = 1 Then
            Select Case Dn
                Case 1 : M.Y -= V / vK * LogicGame.fps
                Case 2 : M.X += V / vK * LogicGame.fps
                Case 3 : M.Y += V / vK * LogicGame.fps
                Case 4 : M.X -= V / vK * LogicGame.fps
            End Select
        ElseIf Dv = 2 Then
            ' Reversing halves the speed and moves against Dn, so the tank keeps facing Dn while
            ' it backs up.
            vK *= 2
            Select Case Dn
                Case 1 : M.Y += V / vK * LogicGame.fps
                Case 2 : M.X -= V / vK * LogicGame.fps
                Case 3 : M.Y -= V / vK * LogicGame.fps
                Case 4 : M.X += V / vK * LogicGame.fps
            End Select
        End If
        ' Bonus
        If PoleGame.P(tX, tY, 3) = 10 Then 'mina
            tP = 2
            Armor -= 1
            PoleGame.P(tX, tY, 3) = 0
            LogicGame.BahNew(LogicGame.Tank.M.X - 12, LogicGame.Tank.M.Y - 12)
        ElseIf PoleGame.P(tX, tY, 3) = 11 Then 'boshka
            tP = 2
            Armor -= 2
            PoleGame.P(tX, tY, 3) = 0
            LogicGame.BahNew(LogicGame.Tank.M.X - 12, LogicGame.Tank.M.Y - 12)
        ElseIf PoleGame.P(tX, tY, 3) = 12 Then 'igla
            tP = 2
            Armor -= 3
            PoleGame.P(tX, tY, 3) = 0
            LogicGame.BahNew(LogicGame.Tank.M.X - 12, LogicGame.Tank.M.Y - 12)
        ElseIf PoleGame.P(tX, tY, 3) = 15 Then 'patroni
            tP = 0.5F
            Ammo = 3
            PoleGame.P(tX, tY, 3) = 0
            ResursGame.BonusS.Play()
        ElseIf PoleGame.P(tX, tY, 3) = 16 Then 'fuell
            tP = 0.5F
            tP = 1
            Fuel = 78
            PoleGame.P(tX, tY, 3) = 0
            ResursGame.BonusS.Play()
        End If
        ' Mesto refreshes tX,tY; arrival is handled only while the tank is inside the grid.
        If Mesto() = True Then Priehal()
    End Sub
    '''<summary>
    '''Процедура прибытия танка в ячейку
    '''</summary>
    Private Sub Priehal()
        ' Arrival counts only in the target cell, once the centre has been reached or passed in
        ' the travel direction; snapping to the centre removes the overshoot. For example, moving
        ' up (Dn = 1, Dv = 1) in row 5 fires once M.Y < 330. The comparisons flip for Dv = 2
        ' because the tank then moves against Dn.
        If tX = nX And tY = nY Then
            If Dv = 1 Then
                Select Case Dn
                    Case 1 : If tY * 60 + 30 > M.Y Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 2 : If tX * 60 + 30 < M.X Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 3 : If tY * 60 + 30 < M.Y Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 4 : If tX * 60 + 30 > M.X Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                End Select
            ElseIf Dv = 2 Then
                Select Case Dn
                    Case 1 : If tY * 60 + 30 < M.Y Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 2 : If tX * 60 + 30 > M.X Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 3 : If tY * 60 + 30 > M.Y Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                    Case 4
                        If tX * 60 + 30 < M.X Then M.X = tX * 60 + 30 : M.Y = tY * 60 + 30 : Podumat()
                End Select
            End If
        End If
    End Sub
    '''<summary>
    '''Процедура принятия решений танком
    '''</summary>
    Private Sub Podumat()
        ' Layer 3 value 9999 is the finish. L(LT,1) records a full-armor finish, L(LT,0) is set
        ' when PoleGame.Vrag is False, and L(0,0) keeps the highest LT reached. The game is then
        ' stopped and saved, and Exit Sub skips choosing a target.
        If PoleGame.P(tX, tY, 3) = 9999 Then
            'Cell.....finish
            If Armor = 3 Then LevelsGame.L(LevelsGame.LT, 1) = 1
            If PoleGame.Vrag = False Then LevelsGame.L(LevelsGame.LT, 0) = 1
            If LevelsGame.L(0, 0) < LevelsGame.LT Then LevelsGame.L(0, 0) = LevelsGame.LT
            LogicGame.Dn = True
            LogicGame.Scene = 18
            LogicGame.StopGame = True
            ResursGame.MotorT.Stop()
            ResursGame.upS.Play()
            LogicGame.SaveGame()
            Exit Sub
        End If
        ' Entering a cell whose layer 2 value is 200 or 201 changes it to 400 or 401 and clears
        ' all tracks.
        If PoleGame.P(tX, tY, 2) = 200 Then
            PoleGame.P(tX, tY, 2) = 400
            UbratSled()
        ElseIf PoleGame.P(tX, tY, 2) = 201 Then
            PoleGame.P(tX, tY, 2) = 401
            UbratSled()
        End If
        ' If no target is chosen, nX,nY stay on the current cell. Each frame the small step then
        ' passes the centre, gets snapped back, and Podumat runs again. That is how the tank
        ' waits, and how Povorot's gradual turns advance frame by frame.
        If PoleGame.P(tX, tY, 4) > 0 Then Povorot() : Exit Sub
        ' The tank stays on the axis of Dn: it first keeps its current travel sense, otherwise it
        ' reverses Dv. For Dn = 1, Dv = 1 it tries the cell above, and if that is blocked, the
        ' cell below, backing up.
        Select Case Dn
            Case 1
                If Dv = 1 Then
                    If Prohod(tX, tY - 1) = True Then nX = tX : nY = tY - 1 : Dv = 1 : Exit Sub
                    If Prohod(tX, tY + 1) = True Then nX = tX : nY = tY + 1 : Dv = 2 : Exit Sub
                ElseIf Dv = 2 Then
                    If Prohod(tX, tY + 1) = True Then nX = tX : nY = tY + 1 : Dv = 2 : Exit Sub
                    If Prohod(tX, tY - 1) = True Then nX = tX : nY = tY - 1 : Dv = 1 : Exit Sub
                End If
            Case 2
                If Dv = 1 Then
                    If Prohod(tX + 1, tY) = True Then nX = tX + 1 : nY = tY : Dv = 1 : Exit Sub
                    If Prohod(tX - 1, tY) = True Then nX = tX - 1 : nY = tY : Dv = 2 : Exit Sub
                ElseIf Dv = 2 Then
                    If Prohod(tX - 1, tY) = True Then nX = tX - 1 : nY = tY : Dv = 2 : Exit Sub
                    If Prohod(tX + 1, tY) = True Then nX = tX + 1 : nY = tY : Dv = 1 : Exit Sub
                End If
            Case 3
                If Dv = 1 Then
                    If Prohod(tX, tY + 1) = True Then nX = tX : nY = tY + 1 : Dv = 1 : Exit Sub
                    If Prohod(tX, tY - 1) = True Then nX = tX : nY = tY - 1 : Dv = 2 : Exit Sub
                ElseIf Dv = 2 Then
                    If Prohod(tX, tY - 1) = True Then nX = tX : nY = tY - 1 : Dv = 2 : Exit Sub
                    If Prohod(tX, tY + 1) = True Then nX = tX : nY = tY + 1 : Dv = 1 : Exit Sub
                End If
            Case 4
                If Dv = 1 Then
                    If Prohod(tX - 1, tY) = True Then nX = tX - 1 : nY = tY : Dv = 1 : Exit Sub
                    If Prohod(tX + 1, tY) = True Then nX = tX + 1 : nY = tY : Dv = 2 : Exit Sub
                ElseIf Dv = 2 Then
                    If Prohod(tX + 1, tY) = True Then nX = tX + 1 : nY = tY : Dv = 2 : Exit Sub
                    If Prohod(tX - 1, tY) = True Then nX = tX - 1 : nY = tY : Dv = 1 : Exit Sub
                End If
        End Select
    End Sub
    '''<summary>
    '''Процедура поворота
    '''</summary>
    Private Sub Povorot()
        ' Layer 4 values 1 to 4 name a heading, up, right, down and left; 5 means fire. A heading
        ' on the current axis is set at once, with Dv choosing forward or reverse. A perpendicular
        ' heading turns tA by Va * fps per call until the angle is reached, and only then is the
        ' command cleared and a target chosen.
        Select Case Dn
            Case 1
                If PoleGame.P(tX, tY, 4) = 1 Then
                    Dn = 1
                    tA = 0
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX, tY - 1) = True Then Dv = 1 : nX = tX : nY = tY - 1 : Exit Sub
                    If Prohod(tX, tY + 1) = True Then Dv = 2 : nX = tX : nY = tY + 1 : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 2 Then
                    tA += Va * LogicGame.fps
                    If tA >= 90 Then
                        Dn = 2
                        tA = 90
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX + 1, tY) = True Then Dv = 1 : nX = tX + 1 : nY = tY : Exit Sub
                        If Prohod(tX - 1, tY) = True Then Dv = 2 : nX = tX - 1 : nY = tY : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 4 Then
                    ' Turning left from 0 runs negative to -90 and is then stored as 270, keeping
                    ' tA in 0 to 270; Case 4 wraps 360 back to 0 the same way.
                    tA -= Va * LogicGame.fps
                    If tA <= -90 Then
                        Dn = 4
                        tA = 270
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX - 1, tY) = True Then Dv = 1 : nX = tX - 1 : nY = tY : Exit Sub
                        If Prohod(tX + 1, tY) = True Then Dv = 2 : nX = tX + 1 : nY = tY : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 3 Then
                    Dn = 1
                    tA = 0
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX, tY + 1) = True Then Dv = 2 : nX = tX : nY = tY + 1 : Exit Sub
                    If Prohod(tX, tY - 1) = True Then Dv = 1 : nX = tX : nY = tY - 1 : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 5 Then
                    ' Vistrel clears the command, so the shot fires once and the next Podumat
                    ' picks a target as usual.
                    Vistrel()
                End If
            Case 2
                If PoleGame.P(tX, tY, 4) = 1 Then
                    tA -= Va * LogicGame.fps
                    If tA <= 0 Then
                        Dn = 1
                        tA = 0
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX, tY - 1) = True Then Dv = 1 : nX = tX : nY = tY - 1 : Exit Sub
                        If Prohod(tX, tY + 1) = True Then Dv = 2 : nX = tX : nY = tY + 1 : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 2 Then
                    Dn = 2
                    tA = 90
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX + 1, tY) = True Then Dv = 1 : nX = tX + 1 : nY = tY : Exit Sub
                    If Prohod(tX - 1, tY) = True Then Dv = 2 : nX = tX - 1 : nY = tY : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 4 Then
                    Dn = 2
                    tA = 90
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX - 1, tY) = True Then Dv = 2 : nX = tX - 1 : nY = tY : Exit Sub
                    If Prohod(tX + 1, tY) = True Then Dv = 1 : nX = tX + 1 : nY = tY : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 3 Then
                    tA += Va * LogicGame.fps
                    If tA >= 180 Then
                        Dn = 3
                        tA = 180
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX, tY + 1) = True Then Dv = 1 : nX = tX : nY = tY + 1 : Exit Sub
                        If Prohod(tX, tY - 1) = True Then Dv = 2 : nX = tX : nY = tY - 1 : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 5 Then
                    Vistrel()
                End If
            Case 3
                If PoleGame.P(tX, tY, 4) = 1 Then
                    Dn = 3
                    tA = 180
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX, tY - 1) = True Then Dv = 2 : nX = tX : nY = tY - 1 : Exit Sub
                    If Prohod(tX, tY + 1) = True Then Dv = 1 : nX = tX : nY = tY + 1 : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 2 Then
                    tA -= Va * LogicGame.fps
                    If tA <= 90 Then
                        Dn = 2
                        tA = 90
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX + 1, tY) = True Then Dv = 1 : nX = tX + 1 : nY = tY : Exit Sub
                        If Prohod(tX - 1, tY) = True Then Dv = 2 : nX = tX - 1 : nY = tY : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 4 Then
                    tA += Va * LogicGame.fps
                    If tA >= 270 Then
                        Dn = 4
                        tA = 270
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX - 1, tY) = True Then Dv = 1 : nX = tX - 1 : nY = tY : Exit Sub
                        If Prohod(tX + 1, tY) = True Then Dv = 2 : nX = tX + 1 : nY = tY : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 3 Then
                    Dn = 3
                    tA = 180
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX, tY + 1) = True Then Dv = 1 : nX = tX : nY = tY + 1 : Exit Sub
                    If Prohod(tX, tY - 1) = True Then Dv = 2 : nX = tX : nY = tY - 1 : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 5 Then
                    Vistrel()
                End If
            Case 4
                If PoleGame.P(tX, tY, 4) = 1 Then
                    tA += Va * LogicGame.fps
                    If tA >= 360 Then
                        Dn = 1
                        tA = 0
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX, tY - 1) = True Then Dv = 1 : nX = tX : nY = tY - 1 : Exit Sub
                        If Prohod(tX, tY + 1) = True Then Dv = 2 : nX = tX : nY = tY + 1 : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 2 Then
                    Dn = 4
                    tA = 270
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX + 1, tY) = True Then Dv = 2 : nX = tX + 1 : nY = tY : Exit Sub
                    If Prohod(tX - 1, tY) = True Then Dv = 1 : nX = tX - 1 : nY = tY : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 4 Then
                    Dn = 4
                    tA = 270
                    PoleGame.P(tX, tY, 4) = 0
                    If Prohod(tX - 1, tY) = True Then Dv = 1 : nX = tX - 1 : nY = tY : Exit Sub
                    If Prohod(tX + 1, tY) = True Then Dv = 2 : nX = tX + 1 : nY = tY : Exit Sub
                ElseIf PoleGame.P(tX, tY, 4) = 3 Then
                    tA -= Va * LogicGame.fps
                    If tA <= 180 Then
                        Dn = 3
                        tA = 180
                        PoleGame.P(tX, tY, 4) = 0
                        If Prohod(tX, tY + 1) = True Then Dv = 1 : nX = tX : nY = tY + 1 : Exit Sub
                        If Prohod(tX, tY - 1) = True Then Dv = 2 : nX = tX : nY = tY - 1 : Exit Sub
                    End If
                ElseIf PoleGame.P(tX, tY, 4) = 5 Then
                    Vistrel()
                End If
        End Select
    End Sub
    '''<summary>
    '''Процедура проверки прохождения
    '''</summary>
    Private Function Prohod(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' A cell blocks if it is outside the grid, if layer 1 is above 999 with no bridge in layer
        ' 2, if layer 3 is 20 to 9998 (items below 20 and the 9999 finish can be entered), or if
        ' layer 5 is above 100.
        If x < 0 Or x > 11 Or y < 0 Or y > 7 Then Return False
        If PoleGame.P(x, y, 1) > 999 And PoleGame.P(x, y, 2) = 0 Then Return False
        If PoleGame.P(x, y, 3) > 19 And PoleGame.P(x, y, 3) < 9999 Then Return False
        If PoleGame.P(x, y, 5) > 100 Then Return False
        Return True
    End Function
    '''<summary>
    '''Процедура проверки положения танка в ячейке
    '''</summary>
    Private Function Mesto() As Boolean
        Dim T As Boolean = False
        ' CInt rounds M before the integer division, so M.X = 270 gives cell 4.
        tX = CInt(M.X) \ 60
        tY = CInt(M.Y) \ 60
        If tX >= 0 And tX <= 11 Then
            If tY >= 0 And tY <= 7 Then T = True
        End If
        Return T
    End Function
    '''<summary>
    '''Процедура выстрела
    '''</summary>
    Private Sub Vistrel()
        ' The command is cleared first, so it is used up even when there is no ammo to fire.
        PoleGame.P(tX, tY, 4) = 0
        If Ammo > 0 Then
            ' The first free slot (vN = 0) is used, and vN = Dn makes AmmoC fly in the tank's
            ' facing. vT = 0 keeps AmmoC from damaging the tank, and nX,nY make it ignore the cell
            ' it starts in. The offset of -3 centres its 4 by 4 sprite. If every slot is busy,
            ' nothing fires and Ammo is kept.
            For R As Integer = 0 To LogicGame.AmmoS
                If LogicGame.Am(R).vN = 0 Then
                    LogicGame.Am(R).vN = Dn
                    LogicGame.Am(R).vT = 0
                    LogicGame.Am(R).M.X = M.X - 3
                    LogicGame.Am(R).M.Y = M.Y - 3
                    LogicGame.Am(R).nX = tX
                    LogicGame.Am(R).nY = tY
                    Ammo -= 1
                    tP = 1
                    ResursGame.ShotmS.Play()
                    Exit Sub
                End If
            Next
        Else
            ' With no ammo left, a sound plays and PoleGame.NoAmmo is set to 200.
            ResursGame.ArmorS.Play()
            PoleGame.NoAmmo = 200
        End If
    End Sub
End Class
