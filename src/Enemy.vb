''' <summary>
''' Fires an enemy shot when the tank lies in a clear straight line from the enemy's grid cell.
''' Pricel scans toward the grid edge, and Vistrel fills a free Am slot and marks the cell in Ptemp,
''' which Pricel then checks to skip that cell.
''' </summary>
Module Enemy
    Public Sub Pricel(ByVal x As Integer, ByVal y As Integer, ByVal n As Integer, ByVal m As Integer)
        If StopGame Then Exit Sub
        If Ptemp(x, y) > 0 Then Exit Sub
        Dim i As Integer
        ' Direction 1 scans toward y = 0, 2 toward x = 11, 3 toward y = 7, and 4 toward x = 0.
        Select Case n
            Case 1
                If x <> Tank.tX Then Exit Sub
                i = y
                While i >= 0
                    ' The scan includes the enemy's own cell, and a layer-3 value from 50 to 54
                    ' ends it before the tank is reached.
                    If P(x, i, 3) > 49 And P(x, i, 3) < 55 Then Exit Sub
                    If Tank.tY = i Then Call Vistrel(x, y, n, m)
                    i -= 1
                End While
            Case 2
                If y <> Tank.tY Then Exit Sub
                i = x
                While i <= 11
                    If P(i, y, 3) > 49 And P(i, y, 3) < 55 Then Exit Sub
                    If Tank.tX = i Then Call Vistrel(x, y, n, m)
                    i += 1
                End While
            Case 3
                If x <> Tank.tX Then Exit Sub
                i = y
                While i <= 7
                    If P(x, i, 3) > 49 And P(x, i, 3) < 55 Then Exit Sub
                    If Tank.tY = i Then Call Vistrel(x, y, n, m)
                    i += 1
                End While
            Case 4
                If y <> Tank.tY Then Exit Sub
                i = x
                While i >= 0
                    If P(i, y, 3) > 49 And P(i, y, 3) < 55 Then Exit Sub
                    If Tank.tX = i Then Call Vistrel(x, y, n, m)
                    i -= 1
                End While
        End Select
    End Sub
    Private Sub Vistrel(ByVal x As Integer, ByVal y As Integer, ByVal n As Integer, ByVal m As Integer)
        ' Takes the first slot whose vN is 0; if all slots up to AmmoS are busy, no shot fires and
        ' Ptemp stays unchanged.
        For i As Integer = 0 To AmmoS
            If Am(i).vN = 0 Then
                Am(i).vN = n
                Am(i).vT = m
                ' Cells are 60 pixels wide, so x = 2 gives a centre of 150.
                Am(i).M.X = x * 60 + 30
                Am(i).M.Y = y * 60 + 30
                Am(i).nX = x
                Am(i).nY = y
                Ptemp(x, y) = 54
                ShotS.Play()
                Exit For
            End If
        Next
    End Sub
End Module
