Imports Microsoft.Xna.Framework
'''<summary>
'''Клас для рисования снарядов
'''</summary>
Public Class AmmoC
    '''<summary>
    '''Переменная которая хранит координаты снаряда
    '''</summary>
    Public M As New Vector2
    '''<summary>
    '''Перменные хранят координаты целевой ячейки
    '''</summary>
    Public nX, nY As Integer
    '''<summary>
    '''Перменная куда летит снаряд
    '''</summary>
    Public vN As Integer
    '''<summary>
    '''Переменная координаты ячейки
    '''</summary>
    Public tX As Integer = 4, tY As Integer = 6
    '''<summary>
    '''Коэффициент скорости снаряда
    '''</summary>
    Private Const v As Single = 0.4F
    '''<summary>
    '''Процедура рисования снаряда
    '''</summary>
    Public Sub Draw()
        ' vN = 0 marks a free slot, and 1 to 4 are the tank's directions. Speed v = 0.4 is eight
        ' times the tank's default V.
        If vN = 0 Then Exit Sub
        If LogicGame.StopGame = False Then
            Update()
        End If
        LogicGame.spriteBatch.Draw(ResursGame.AllT, M, New Rectangle(46, 116, 4, 4), Color.White)
    End Sub
    '''<summary>
    '''Процедура обновления состояния снаряда 
    '''</summary>
    Private Sub Update()
        ' Collisions are checked before and after the move, so both the cell the shell leaves and
        ' the cell it enters are tested. A shell stopped by the first check is not tested again.
        Mesto()
        Select Case vN
            ' The slot is freed once the shell passes -5 on the left or top, 805 across or 485
            ' down.
            Case 1 : M.Y -= v * LogicGame.fps : If M.Y < -5 Then vN = 0
            Case 2 : M.X += v * LogicGame.fps : If M.X > 805 Then vN = 0
            Case 3 : M.Y += v * LogicGame.fps : If M.Y > 485 Then vN = 0
            Case 4 : M.X -= v * LogicGame.fps : If M.X < -5 Then vN = 0
        End Select
        If vN > 0 Then Mesto()
    End Sub
    '''<summary>
    '''Процедура проверки положения снаряда
    '''</summary>
    Private Sub Mesto()
        tX = CInt(M.X) \ 60
        tY = CInt(M.Y) \ 60
        If tX < 0 Or tX > 11 Then Exit Sub
        If tY < 0 Or tY > 7 Then Exit Sub
        ' No hits are counted in the cell the shell was fired from.
        If tX = nX And tY = nY Then Exit Sub
        ' Layer 3 codes 1 to 4 and 50 to 53 stop the shell. Code 16 is destroyed along with it.
        If PoleGame.P(tX, tY, 3) > 0 And PoleGame.P(tX, tY, 3) < 5 Then
            vN = 0
            LogicGame.BahNew(tX * 60 + 12, tY * 60 + 12)
        ElseIf PoleGame.P(tX, tY, 3) = 16 Then
            vN = 0
            LogicGame.BahNew(tX * 60 + 12, tY * 60 + 12)
            PoleGame.P(tX, tY, 3) = 0
        ElseIf PoleGame.P(tX, tY, 3) >= 50 And PoleGame.P(tX, tY, 3) < 54 Then 'armia vraga
            vN = 0
            LogicGame.BahNew(tX * 60 + 12, tY * 60 + 12)
        ElseIf vT > 0 Then
            If tX = LogicGame.Tank.tX And tY = LogicGame.Tank.tY Then
                LogicGame.Tank.Armor -= vT
                LogicGame.Tank.tP = 2
                vN = 0
                LogicGame.BahNew(LogicGame.Tank.M.X - 18, LogicGame.Tank.M.Y - 18)
            End If
        End If
        ' Layer 5 above 100 stops the shell. Values up to 200 rise by 100.
        If PoleGame.P(tX, tY, 5) > 100 Then 'drugoi snarad
            If PoleGame.P(tX, tY, 5) < 201 Then
                PoleGame.P(tX, tY, 5) += 100
            End If
            vN = 0
            LogicGame.BahNew(tX * 60 + 12, tY * 60 + 12)
        End If
    End Sub
    '''<summary>
    '''Переменная которая показывает кем выпушин снаряд
    '''</summary>
    Public vT As Integer
End Class
