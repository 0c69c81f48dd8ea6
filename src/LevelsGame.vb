''' <summary>
''' Builds the starting contents of the shared array P for the level chosen by LT. Levels first sets
''' the StartGame and StopGame flags and calls GamesNew. It then branches on LT and writes codes
''' cell by cell as P(k, i, layer), keeping the first index within 0..11 and the second within 0..7
''' throughout. Each of the 25 branches, LT 0 through 24, calls Tank.StParametrs once and writes
''' 9999 into layer 3 of exactly one cell. Branches 1, 2, 5, 6, 8 to 14 and 16 to 21 and 24 draw
''' some values from Rnd, so repeated calls with the same LT can differ. Because writes run in
''' order, the last write to a cell decides its final value.
''' </summary>
Module LevelsGame
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 25 by 2 integers, indexed 0..24 and 0..1.
    ''' </summary>
    Public L(24, 1) As Integer
    ''' <summary>
    ''' Levels has no Case Else, so any value outside 0..24 writes no layout cells, makes no Tank
    ''' call and places no 9999 cell; only the flag changes and GamesNew run.
    ''' </summary>
    Public LT As Integer = 1 ' тип уровня
    ''' <summary>
    ''' Rebuilds the level selected by LT. Cells that the chosen branch never writes keep whatever P
    ''' holds once GamesNew returns, so each layout below depends on that prior state for every cell
    ''' it leaves out.
    ''' </summary>
    Public Sub Levels()
        ' Shared loop counters. Usually k walks the first index (0..11) and i the second (0..7),
        ' but cases 17 and 20 swap these roles in some loops.
        Dim k, i As Integer
        ' The flags are set before GamesNew runs, so anything GamesNew reads of StartGame or
        ' StopGame already sees the new values.
        StartGame = False
        StopGame = True
        GamesNew()
        ' Select Case matches on the value of LT, so the branches don't need to appear in numeric
        ' order (5 follows 12 and 18 precedes 17).
        Select Case LT
            Case 0
                ' Layer 0 gets 2 in the block of first index 0..6 and second index 4..7, which is
                ' 7 times 4 = 28 cells.
                i = 4
                While i < 8
                    k = 0
                    While k < 7
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                ' Layer 0 gets 1 for first index 8..11 on every second index except 6. Index 7 is
                ' skipped by both blocks, so its layer 0 keeps its prior value.
                i = 0
                While i < 8
                    k = 8
                    While k < 12
                        If i <> 6 Then
                            P(k, i, 0) = 1
                        End If
                        k += 1
                    End While
                    i += 1
                End While
                ' Columns 3 and 7 get 1000 in layer 1 over the full height 0..7, and column 1 gets
                ' 1 in layer 2 over the same span.
                i = 0
                While i < 8
                    P(1, i, 2) = 1
                    P(3, i, 1) = 1000
                    P(7, i, 1) = 1000
                    i += 1
                End While

                ' Row 6 gets layer 2 = 1 for k 1..11, and row 1 only while k < 6. For example, k =
                ' 6 writes row 6 alone.
                k = 1
                While k < 12
                    P(k, 6, 2) = 1
                    If k < 6 Then P(k, 1, 2) = 1
                    k += 1
                End While
                P(5, 0, 2) = 1
                ' Four layer 2 cells form a 2 by 2 block at k 5..6, i 4..5. The write of 3 at
                ' (6,4,2) at the end of this branch replaces one of these 100s, so the block
                ' finishes with three 100s and a 3.
                P(6, 5, 2) = 100
                P(5, 5, 2) = 100
                P(6, 4, 2) = 100
                P(5, 4, 2) = 100
                P(5, 5, 3) = 15
                P(6, 4, 3) = 16
                P(10, 7, 3) = 16
                P(10, 1, 3) = 12
                P(2, 1, 3) = 10
                P(4, 1, 3) = 10
                ' Layer 5 takes codes in the 110s and 120s at four cells; layer 3 takes small
                ' codes and 51 at single cells.
                P(8, 1, 5) = 114
                P(5, 3, 5) = 124
                P(4, 2, 5) = 124
                P(4, 4, 5) = 113
                P(0, 2, 3) = 2
                P(6, 0, 3) = 3
                P(4, 0, 3) = 51
                ' Tank.StParametrs receives first two arguments inside the 0..11 and 0..7 ranges.
                ' The fourth argument is 78 everywhere except case 2, and the third is 3
                ' everywhere except cases 5, 15 and 21, where it is 0.
                Tank.StParametrs(1, 7, 3, 78, 1)
                P(1, 0, 3) = 9999
                ' Among all branches, only this one writes layer 4, using values 1 to 5.
                P(10, 3, 4) = 4
                P(1, 4, 4) = 5
                P(1, 5, 4) = 4
                P(0, 5, 4) = 1
                P(0, 4, 4) = 2
                P(1, 4, 4) = 5
                P(2, 4, 4) = 3
                P(2, 6, 4) = 2
                P(4, 6, 4) = 1
                P(4, 5, 4) = 2
                P(8, 3, 4) = 5
                P(6, 5, 4) = 1
                ' This runs after every other write in the branch and replaces the 100 stored
                ' earlier at (6,4,2).
                P(6, 4, 2) = 3

            Case 1
                ' Layer 2 gets 1 along column 5 (full height), row 2 for k 5..11 and row 6 for k
                ' 0..5. Cells (5,2) and (5,6) are written twice with the same value.
                k = 0
                While k < 8
                    P(5, k, 2) = 1
                    k += 1
                End While
                k = 5
                While k < 12
                    P(k, 2, 2) = 1
                    k += 1
                End While
                k = 0
                While k < 6
                    P(k, 6, 2) = 1
                    k += 1
                End While
                ' Layer 0 gets 1 in the block k 0..4, i 0..5 (30 cells) and in k 6..11, i 0..1 (12
                ' cells). Column 5 is left out of both blocks.
                i = 0
                While i < 6
                    k = 0
                    While k < 5
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                i = 0
                While i < 2
                    k = 6
                    While k < 12
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                ' Row 7 for k 0..4 gets 1 or 2 in layer 3, because Next excludes its upper bound
                ' of 3.
                k = 0
                While k < 5
                    P(k, 7, 3) = Rnd.Next(1, 3)
                    k += 1
                End While

                ' Nineteen draws land in the 25 cells k 7..11, i 3..7. Draws may repeat a cell, so
                ' between 1 and 19 distinct cells end up holding 1 or 2.
                k = 0
                While k < 19
                    P(Rnd.Next(7, 12), Rnd.Next(3, 8), 3) = Rnd.Next(1, 3)
                    k += 1
                End While
                ' A 2 by 2 block at k 6..7, i 3..4 gets 100 in layer 2. The two cells in column 7
                ' are then set to 0 in layer 3, because the random scatter above can reach column
                ' 7 and would otherwise leave a value there. Column 6 lies outside the scatter
                ' range, so it needs no clearing.
                P(6, 3, 3) = 50
                P(6, 3, 2) = 100
                P(6, 4, 2) = 100
                P(7, 3, 2) = 100
                P(7, 3, 3) = 0
                P(7, 4, 2) = 100
                P(7, 4, 3) = 0
                ' The tank call and the 9999 cell come last, after all random writes, so no draw
                ' can overwrite (11,2,3).
                Tank.StParametrs(5, 7, 3, 78, 1)
                P(11, 2, 3) = 9999


            Case 2
                ' Everything up to the scatter and the 2 by 2 block repeats case 1 exactly. This
                ' branch adds layer 3 = 16 at (6,4) and passes different StParametrs arguments.
                k = 0
                While k < 8
                    P(5, k, 2) = 1
                    k += 1
                End While
                k = 5
                While k < 12
                    P(k, 2, 2) = 1
                    k += 1
                End While
                k = 0
                While k < 6
                    P(k, 6, 2) = 1
                    k += 1
                End While
                i = 0
                While i < 6
                    k = 0
                    While k < 5
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                i = 0
                While i < 2
                    k = 6
                    While k < 12
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                k = 0
                While k < 5
                    P(k, 7, 3) = Rnd.Next(1, 3)
                    k += 1
                End While

                k = 0
                While k < 19
                    P(Rnd.Next(7, 12), Rnd.Next(3, 8), 3) = Rnd.Next(1, 3)
                    k += 1
                End While
                P(6, 3, 3) = 50
                P(6, 3, 2) = 100
                P(6, 4, 2) = 100
                P(7, 3, 2) = 100
                P(7, 3, 3) = 0
                P(7, 4, 2) = 100
                P(7, 4, 3) = 0
                P(6, 4, 3) = 16
                ' This is the only branch where the fourth StParametrs argument is 18 rather than
                ' 78.
                Tank.StParametrs(0, 6, 3, 18, 2)
                P(11, 2, 3) = 9999

            Case 3
                ' Layer 1 gets 1000 on row 3 for k 0..4 and on row 4 for k 4..11. Both runs
                ' include k = 4, so they join into one stepped line at (4,3) and (4,4).
                k = 0
                While k < 5
                    P(k, 3, 1) = 1000
                    k += 1
                End While
                k = 4
                While k < 12
                    P(k, 4, 1) = 1000
                    k += 1
                End While
                ' Rows 3..7 get layer 0 = 2 across all twelve columns. The loop that follows then
                ' resets row 3 for k 4..11 to 0, so row 3 keeps 2 only at k 0..3. Swapping the two
                ' loops would leave the whole of row 3 at 2.
                i = 3
                While i < 8
                    k = 0
                    While k < 12
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                k = 4
                While k < 12
                    P(k, 3, 0) = 0
                    k += 1
                End While
                P(3, 4, 3) = 3
                ' One pass draws two lines: column 1 for k 0..6 and column 9 for k 2..7. For
                ' example, k = 0 writes only column 1, and k = 7 writes only column 9.
                k = 0
                While k < 8
                    If k < 7 Then P(1, k, 2) = 1
                    If k > 1 Then P(9, k, 2) = 1
                    k += 1
                End While
                P(10, 2, 2) = 1
                P(11, 2, 2) = 1
                P(0, 6, 2) = 1
                ' Row 1 for k 2..9 links the tops of the two column lines; (9,1) comes from this
                ' loop, since the column 9 loop starts at index 2.
                k = 2
                While k < 10
                    P(k, 1, 2) = 1
                    k += 1
                End While
                ' Layer 3 takes codes 20 to 22 on the lower rows and 51 to 53 near the top. The
                ' cell with 53 also gets 100 in layer 2.
                P(3, 6, 3) = 22
                P(2, 7, 3) = 22
                P(5, 5, 3) = 21
                P(6, 5, 3) = 20
                P(5, 7, 3) = 22
                P(7, 6, 3) = 22
                P(8, 7, 3) = 22
                P(3, 1, 3) = 10
                P(8, 1, 3) = 10
                P(6, 3, 3) = 10
                P(2, 2, 3) = 52
                P(6, 0, 3) = 51
                P(6, 2, 3) = 53
                P(6, 2, 2) = 100
                P(8, 2, 3) = 1
                P(7, 2, 3) = 2
                P(8, 3, 3) = 3
                P(2, 0, 3) = 1
                P(3, 0, 3) = 2
                P(0, 1, 3) = 2
                P(11, 1, 3) = 2
                P(11, 0, 3) = 3
                P(10, 1, 3) = 1
                Tank.StParametrs(0, 6, 3, 78, 2)
                P(9, 7, 3) = 9999

            Case 4
                ' This branch matches case 3 except in two ways. Where case 3 writes 10 at (3,1)
                ' and (8,1), this one writes 11 at (1,1) and (9,1). It also adds layer 5 = 101 at
                ' (4,6).
                k = 0
                While k < 5
                    P(k, 3, 1) = 1000
                    k += 1
                End While
                k = 4
                While k < 12
                    P(k, 4, 1) = 1000
                    k += 1
                End While
                i = 3
                While i < 8
                    k = 0
                    While k < 12
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                k = 4
                While k < 12
                    P(k, 3, 0) = 0
                    k += 1
                End While
                P(3, 4, 3) = 3
                k = 0
                While k < 8
                    If k < 7 Then P(1, k, 2) = 1
                    If k > 1 Then P(9, k, 2) = 1
                    k += 1
                End While
                P(10, 2, 2) = 1
                P(11, 2, 2) = 1
                P(0, 6, 2) = 1
                k = 2
                While k < 10
                    P(k, 1, 2) = 1
                    k += 1
                End While
                P(3, 6, 3) = 22
                P(2, 7, 3) = 22
                P(5, 5, 3) = 21
                P(6, 5, 3) = 20
                P(5, 7, 3) = 22
                P(7, 6, 3) = 22
                P(8, 7, 3) = 22
                P(1, 1, 3) = 11
                P(9, 1, 3) = 11
                P(6, 3, 3) = 10
                P(2, 2, 3) = 52
                P(6, 0, 3) = 51
                P(6, 2, 3) = 53
                P(6, 2, 2) = 100
                P(8, 2, 3) = 1
                P(7, 2, 3) = 2
                P(8, 3, 3) = 3
                P(2, 0, 3) = 1
                P(3, 0, 3) = 2
                P(0, 1, 3) = 2
                P(11, 1, 3) = 2
                P(11, 0, 3) = 3
                P(10, 1, 3) = 1
                ' This layer 5 write is the only addition over case 3 besides the two 11 codes.
                P(4, 6, 5) = 101
                Tank.StParametrs(0, 6, 3, 78, 2)
                P(9, 7, 3) = 9999

            Case 6
                ' Row 0 for k 3..11 draws 0, 1 or 2. Unlike most draws here, 0 is possible,
                ' because the lower bound is 0.
                k = 3
                While k < 12
                    P(k, 0, 3) = Rnd.Next(0, 3)
                    k += 1
                End While
                P(0, 0, 3) = 1
                P(0, 1, 3) = 2
                P(2, 6, 3) = 3
                P(9, 2, 3) = 2
                ' Rows 1 and 5 get layer 2 = 1 for k 1..11. Column 1, rows 2..4, then closes the
                ' left side, and (11,5) is reset to 0 so row 5 stops at k = 10.
                k = 1
                While k < 12
                    P(k, 1, 2) = 1
                    P(k, 5, 2) = 1
                    k += 1
                End While
                P(1, 2, 2) = 1
                P(1, 3, 2) = 1
                P(1, 4, 2) = 1
                P(11, 5, 2) = 0
                ' Cells (10,6) and (10,7) get layer 2 = 1, and their layer 3 is written as 0, so
                ' they end at 0 whatever they held before.
                P(10, 6, 2) = 1
                P(10, 6, 3) = 0
                P(10, 7, 2) = 1
                P(10, 7, 3) = 0
                ' k runs 11, 9, 7, 5, 3 and stops before 1. For k = 11, 9 and 7, the pairs
                ' (11,10), (9,8) and (7,6) on row 4 get 21 and 20. For k = 5 and 3, the pairs
                ' (5,4) and (3,2) on row 3 get the same codes.
                k = 11
                While k > 2
                    If k > 6 Then
                        P(k, 4, 3) = 21
                        P(k - 1, 4, 3) = 20
                    Else
                        P(k, 3, 3) = 21
                        P(k - 1, 3, 3) = 20
                    End If
                    k -= 2
                End While
                ' Codes 54 and 53 are placed together with layer 2 = 100 on the same cells.
                P(1, 0, 3) = 54
                P(1, 0, 2) = 100
                P(9, 6, 3) = 53
                P(9, 6, 2) = 100
                P(8, 6, 3) = 2
                P(7, 6, 3) = Rnd.Next(1, 3)
                P(6, 6, 3) = 1
                P(5, 6, 3) = 51
                P(4, 6, 3) = 2
                P(3, 7, 3) = Rnd.Next(1, 3)
                ' Layer 0 gets 1 on rows 6 and 7 for k 3..9, which is 14 cells.
                k = 3
                While k < 10
                    P(k, 6, 0) = 1
                    P(k, 7, 0) = 1
                    k += 1
                End While
                ' The cells with 16 or 15 in layer 3 sit on layer 2 values 100 or 101 written
                ' alongside them.
                P(2, 2, 2) = 100
                P(3, 2, 2) = 100
                P(2, 4, 2) = 100
                P(2, 4, 3) = 16
                P(2, 2, 3) = 16
                P(0, 3, 2) = 101
                P(0, 3, 3) = 15
                P(0, 2, 2) = 100
                P(0, 4, 2) = 100

                P(7, 1, 5) = 103
                P(5, 2, 5) = 113
                P(0, 7, 5) = 102
                P(10, 3, 5) = 114
                Tank.StParametrs(10, 7, 3, 78, 1)
                P(11, 1, 3) = 9999

            Case 7
                ' Row 3 gets layer 1 = 1000 across all columns. Then (10,3) is reset to 0, so k =
                ' 10 is the only cell of row 3 without 1000.
                k = 0
                While k < 12
                    P(k, 3, 1) = 1000
                    k += 1
                End While
                P(10, 3, 1) = 0
                ' Column 6, rows 4..7, continues down from (6,3), which the row loop already set,
                ' so column 6 holds 1000 from row 3 to row 7.
                P(6, 4, 1) = 1000
                P(6, 5, 1) = 1000
                P(6, 6, 1) = 1000
                P(6, 7, 1) = 1000
                ' Column 9 stacks layer 2 values 101 and 100 over rows 4..7. Layer 3 holds 54 at
                ' row 5 and 22 at rows 6..7.
                P(9, 7, 3) = 22
                P(9, 6, 3) = 22
                P(9, 5, 3) = 54
                P(9, 5, 2) = 100
                P(9, 6, 2) = 101
                P(9, 7, 2) = 101
                P(9, 4, 2) = 101

                P(10, 5, 3) = 1
                P(11, 7, 3) = 2
                P(2, 7, 3) = 2
                P(5, 2, 3) = 2
                P(6, 2, 3) = 3
                P(8, 2, 3) = 1

                P(8, 4, 2) = 100
                P(7, 4, 2) = 100
                P(8, 4, 3) = 16

                ' A 2 by 2 block at k 0..1, i 0..1 gets layer 2 values, with 16 and 15 placed in
                ' layer 3 on its right column.
                P(1, 0, 2) = 101
                P(1, 1, 2) = 100
                P(0, 0, 2) = 100
                P(0, 1, 2) = 100
                P(1, 1, 3) = 16
                P(1, 0, 3) = 15
                ' Layer 0 gets 2 in the block k 0..4, i 0..6 (35 cells). Rows 0..1 for k 6..11 get
                ' 1.
                i = 0
                While i < 7
                    k = 0
                    While k < 5
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                k = 6
                While k < 12
                    P(k, 0, 0) = 1
                    P(k, 1, 0) = 1
                    k += 1
                End While

                ' Layer 2 draws column 8 over rows 5..7, row 5 over k 2..8 and column 2 over rows
                ' 0..5. The lines share the cells (8,5) and (2,5).
                P(8, 7, 2) = 1
                P(8, 6, 2) = 1
                P(8, 5, 2) = 1
                k = 2
                While k < 9
                    P(k, 5, 2) = 1
                    k += 1
                End While
                i = 0
                While i < 6
                    P(2, i, 2) = 1
                    i += 1
                End While
                P(2, 6, 5) = 101
                P(9, 4, 5) = 101
                P(3, 2, 3) = 20
                P(4, 5, 3) = 11
                P(2, 5, 3) = 10

                Tank.StParametrs(8, 7, 3, 78, 1)
                P(11, 6, 3) = 9999

            Case 8
                ' Each pass fills rows 1 and 6 of layer 2, row 4 of layer 1 and rows 2 and 7 of
                ' layer 3 for that k.
                k = 0
                While k < 12
                    P(k, 1, 2) = 1
                    P(k, 6, 2) = 1
                    ' These four writes don't use k, so every pass stores the same values in
                    ' column 9, rows 2..5.
                    P(9, 2, 2) = 1
                    P(9, 3, 2) = 1
                    P(9, 4, 2) = 1
                    P(9, 5, 2) = 1
                    P(k, 4, 1) = 1000
                    P(k, 2, 3) = Rnd.Next(1, 3)
                    P(k, 7, 3) = Rnd.Next(1, 3)
                    ' Row 0 draws 1..3 only at k 0..2 and 9..11; k 3..8 on that row is not written
                    ' here.
                    If k < 3 Then P(k, 0, 3) = Rnd.Next(1, 4)
                    If k > 8 Then P(k, 0, 3) = Rnd.Next(1, 4)
                    k += 1
                End While
                ' The loop gave (9,2,3) a random value at k = 9. This reset makes it the only cell
                ' of row 2 left at 0 in layer 3.
                P(9, 2, 3) = 0
                P(3, 6, 5) = 111
                P(6, 5, 5) = 112

                Tank.StParametrs(0, 1, 3, 78, 2)
                P(11, 6, 3) = 9999

            Case 9
                ' The tank call and 9999 come first here. No later write in this branch touches
                ' (2,0,3), so the order has no effect on that cell.
                Tank.StParametrs(2, 7, 3, 78, 1)
                P(2, 0, 3) = 9999

                ' Row 4 gets layer 1 = 1000 for k 0..8. Row 3 gets layer 2 = 1 only for k 2..6.
                ' VB's And evaluates both comparisons, which is harmless here because they have no
                ' side effects.
                k = 0
                While k < 9
                    P(k, 4, 1) = 1000
                    If k > 1 And k < 7 Then P(k, 3, 2) = 1
                    k += 1
                End While

                ' Column 2 gets layer 2 over the full height and crosses the row 3 line at (2,3).
                i = 0
                While i < 8
                    P(2, i, 2) = 1
                    i += 1
                End While

                P(7, 2, 2) = 101
                ' Next(50, 55) yields one of 50..54, the same range of codes that other branches
                ' write as fixed values.
                P(7, 2, 3) = Rnd.Next(50, 55)
                P(7, 3, 2) = 100
                P(7, 3, 3) = 16

                P(6, 2, 3) = Rnd.Next(1, 3)
                P(9, 4, 3) = 2
                P(4, 5, 3) = Rnd.Next(1, 3)
                P(5, 5, 3) = Rnd.Next(1, 3)
                P(7, 5, 3) = Rnd.Next(1, 3)
                P(3, 7, 3) = Rnd.Next(1, 3)
                P(11, 5, 3) = Rnd.Next(1, 3)
                P(11, 4, 3) = Rnd.Next(1, 3)
                P(11, 0, 3) = Rnd.Next(1, 3)
                P(11, 2, 3) = Rnd.Next(1, 4)

                P(6, 3, 3) = 20
                P(7, 1, 3) = 20
                P(8, 0, 3) = 20

                P(0, 3, 5) = 122
                P(6, 1, 5) = 124

                ' Layer 0 gets 1 in the blocks k 0..1 and k 3..5 over rows 0..2. Column 2 is
                ' skipped, which is where the full-height layer 2 line runs.
                i = 0
                While i < 3
                    k = 0
                    While k < 2
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                i = 0
                While i < 3
                    k = 3
                    While k < 6
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
            Case 10
                ' The tank call and 9999 come first; the random writes below never reach (1,7,3).
                Tank.StParametrs(10, 0, 3, 78, 3)
                P(1, 7, 3) = 9999

                ' Column 3 gets layer 1 = 1000 over rows 0..7. Column 1 gets layer 2 = 1 only on
                ' rows 1..7, because row 0 fails i > 0.
                i = 0
                While i < 8
                    P(3, i, 1) = 1000
                    If i > 0 Then P(1, i, 2) = 1
                    i += 1
                End While

                ' Row 1 for k 1..10 and the single cell (10,0) extend the layer 2 line that begins
                ' down column 1.
                k = 1
                While k < 11
                    P(k, 1, 2) = 1
                    k += 1
                End While

                P(10, 0, 2) = 1

                ' Row 2 for k 4..10 draws 1 or 2 in layer 3, which is seven cells.
                k = 4
                While k < 11
                    P(k, 2, 3) = Rnd.Next(1, 3)
                    k += 1
                End While

                P(4, 3, 5) = 124
                P(5, 5, 5) = 121
                P(10, 6, 5) = 121

                P(2, 2, 2) = 100
                P(2, 2, 3) = 16

                ' The remaining layer 3 values are single draws of 1 or 2 at fixed cells around
                ' the edges.
                P(5, 0, 3) = Rnd.Next(1, 3)
                P(7, 0, 3) = Rnd.Next(1, 3)

                P(0, 2, 3) = Rnd.Next(1, 3)
                P(0, 4, 3) = Rnd.Next(1, 3)
                P(2, 5, 3) = Rnd.Next(1, 3)
                P(4, 6, 3) = Rnd.Next(1, 3)
                P(4, 7, 3) = Rnd.Next(1, 3)
                P(5, 7, 3) = Rnd.Next(1, 3)
                P(11, 6, 3) = Rnd.Next(1, 3)
                P(11, 7, 3) = Rnd.Next(1, 3)

            Case 11
                ' This branch uses no loops; every cell is written individually, and only five
                ' cells get random values.
                Tank.StParametrs(0, 0, 3, 78, 3)
                P(4, 7, 3) = 9999

                ' Codes 20, 21 and 22 trace a path across layer 3, from column 2 down into column
                ' 3 and across row 3 to (9,2).
                P(2, 0, 3) = 22
                P(2, 1, 3) = 22
                P(2, 3, 3) = 21
                P(3, 4, 3) = 21
                P(3, 5, 3) = 22
                P(3, 6, 3) = 22
                P(3, 7, 3) = 22
                P(4, 4, 3) = 20
                P(5, 3, 3) = 20
                P(6, 3, 3) = 21
                P(7, 3, 3) = 20
                P(8, 2, 3) = 20
                P(9, 2, 3) = 21
                P(6, 1, 3) = 16
                P(4, 5, 5) = 122
                P(6, 6, 5) = 121

                ' Six cells get 12, three of them stacked in column 10 on rows 4..6.
                P(1, 5, 3) = 12
                P(8, 7, 3) = 12
                P(8, 4, 3) = 12
                P(10, 4, 3) = 12
                P(10, 5, 3) = 12
                P(10, 6, 3) = 12


                P(3, 0, 3) = Rnd.Next(1, 3)
                P(1, 3, 3) = Rnd.Next(1, 3)
                P(8, 3, 3) = Rnd.Next(1, 3)
                P(11, 6, 3) = Rnd.Next(1, 3)
                P(1, 7, 3) = Rnd.Next(1, 3)

            Case 12
                Tank.StParametrs(0, 7, 3, 78, 1)
                P(11, 0, 3) = 9999

                ' Column 5 gets layer 2 over the full height. For rows 2..5, column 6 draws 1..3
                ' in layer 3 and column 2 gets layer 2. Column 9 covers rows 1..6.
                i = 0
                While i < 8
                    P(5, i, 2) = 1
                    If i > 1 And i < 6 Then P(6, i, 3) = Rnd.Next(1, 4)
                    If i > 1 And i < 6 Then P(2, i, 2) = 1
                    If i > 0 And i < 7 Then P(9, i, 2) = 1
                    i += 1
                End While

                ' (1,5,2) = 100 is written before the row loop below. That loop writes row 5 only
                ' for k 3..5, so it can't overwrite this cell.
                P(0, 5, 2) = 1
                P(1, 5, 2) = 100

                ' The branch for k picks a row: k 0..2 uses row 2, k 3..5 row 5, k 6..9 row 6 and
                ' k 10..11 row 1. For example, k = 4 writes (4,5,2) and k = 11 writes (11,1,2).
                k = 0
                While k < 12
                    If k < 3 Then
                        P(k, 2, 2) = 1
                    ElseIf k < 6 Then
                        P(k, 5, 2) = 1
                    ElseIf k < 10 Then
                        P(k, 6, 2) = 1
                    Else
                        P(k, 1, 2) = 1
                    End If
                    k += 1
                End While

                ' Four cells pair a layer 2 value with a random 50..54 code in layer 3. (0,5)
                ' keeps the layer 2 value 1 set earlier.
                P(11, 0, 2) = 100
                P(0, 5, 3) = Rnd.Next(50, 55)
                P(3, 4, 2) = 100
                P(3, 4, 3) = Rnd.Next(50, 55)
                P(6, 7, 2) = 100
                P(8, 2, 2) = 100
                P(8, 2, 3) = Rnd.Next(50, 55)
                P(10, 5, 2) = 100
                P(10, 5, 3) = Rnd.Next(50, 55)

                P(1, 4, 2) = 100
                P(1, 4, 3) = 16
                P(6, 7, 3) = 16

                P(0, 4, 3) = 20
                P(11, 5, 3) = 21

                P(0, 3, 5) = 112
                P(9, 3, 5) = 111
                P(10, 4, 5) = 114

                ' These six layer 2 writes form two small groups, one at k 0..1, i 3..4 and one at
                ' k 10..11, i 4..5, around the layer 5 codes placed just above.
                P(0, 3, 2) = 100
                P(0, 4, 2) = 100
                P(1, 3, 2) = 100
                P(10, 4, 2) = 100
                P(11, 4, 2) = 100
                P(11, 5, 2) = 100

                ' Draws of 1..3, where Next's upper bound of 4 is excluded, go to six scattered
                ' layer 3 cells.
                P(4, 6, 3) = Rnd.Next(1, 4)
                P(11, 7, 3) = Rnd.Next(1, 4)
                P(11, 2, 3) = Rnd.Next(1, 4)
                P(7, 0, 3) = Rnd.Next(1, 4)
                P(8, 0, 3) = Rnd.Next(1, 4)
                P(1, 7, 3) = Rnd.Next(1, 4)

                ' Layer 0 gets 1 in k 7..8, i 3..5 and in k 0..4, i 0..1.
                i = 3
                While i < 6
                    k = 7
                    While k < 9
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                i = 0
                While i < 2
                    k = 0
                    While k < 5
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While

            Case 5
                ' The third argument is 0 here, as in cases 15 and 21.
                Tank.StParametrs(0, 3, 0, 78, 2)
                P(8, 0, 3) = 9999
                ' Column 3, rows 0..5, and row 5, k 0..2, get layer 1 = 1000, forming an L shape
                ' that meets at (3,5).
                k = 0
                While k < 6
                    P(3, k, 1) = 1000
                    k += 1
                End While
                P(2, 5, 1) = 1000
                P(1, 5, 1) = 1000
                P(0, 5, 1) = 1000
                ' Layer 2 gets column 8 over the full height, column 5 over rows 4..6, row 6 at k
                ' 6..7 and row 3 at k 0..8. The row 3 line ends where it meets column 8.
                k = 0
                While k < 8
                    P(8, k, 2) = 1
                    k += 1
                End While
                P(5, 4, 2) = 1
                P(5, 5, 2) = 1
                P(5, 6, 2) = 1

                P(6, 6, 2) = 1
                P(7, 6, 2) = 1
                k = 0
                While k < 9
                    P(k, 3, 2) = 1
                    k += 1
                End While
                P(4, 6, 3) = 15
                P(4, 6, 2) = 100
                P(7, 2, 2) = 100
                P(7, 4, 2) = 100
                P(7, 1, 2) = 100

                ' Both cells already got layer 2 = 100 above, and each now draws a code from
                ' 50..54.
                P(7, 2, 3) = Rnd.Next(50, 55)
                P(7, 4, 3) = Rnd.Next(50, 55)
                P(7, 1, 5) = 124

                P(8, 4, 5) = 121

                P(7, 0, 3) = Rnd.Next(1, 4)
                P(6, 2, 3) = Rnd.Next(1, 4)
                P(6, 4, 3) = Rnd.Next(1, 4)
                P(7, 5, 3) = Rnd.Next(1, 4)

                P(6, 5, 3) = 21


                ' Three blocks draw 1..3 in layer 3: k 0..2 over rows 0..2, k 0..3 over rows 6..7,
                ' and k 10..11 over rows 3..7.
                i = 0
                While i < 3
                    k = 0
                    While k < 3
                        P(k, i, 3) = Rnd.Next(1, 4)
                        k += 1
                    End While
                    i += 1
                End While
                i = 6
                While i < 8
                    k = 0
                    While k < 4
                        P(k, i, 3) = Rnd.Next(1, 4)
                        k += 1
                    End While
                    i += 1
                End While

                i = 3
                While i < 8
                    k = 10
                    While k < 12
                        P(k, i, 3) = Rnd.Next(1, 4)
                        k += 1
                    End While
                    i += 1
                End While

                ' Layer 0 gets 1 in the block k 9..11, i 0..2.
                i = 0
                While i < 3
                    k = 9
                    While k < 12
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                ' This is the branch's last write, so (4,4,3) ends as 12 regardless of anything
                ' above.
                P(4, 4, 3) = 12
            Case 13
                ' On every row, columns 5 and 7 get layer 2 and column 6 draws 1..3 in layer 3.
                ' Column 2 gets layer 1 = 1000 on rows 0..4.
                i = 0
                While i < 8
                    P(5, i, 2) = 1 : P(6, i, 3) = Rnd.Next(1, 4) : P(7, i, 2) = 1
                    If i < 5 Then
                        P(2, i, 1) = 1000
                    End If
                    i += 1
                End While
                ' Row 1 gets layer 2 across all columns, and its layer 3 is set to 0. This erases
                ' the random value drawn for (6,1,3) in the loop above. Row 4 gets layer 1 for k
                ' 0..2, meeting column 2 at (2,4).
                k = 0
                While k < 12
                    P(k, 1, 2) = 1 : P(k, 1, 3) = 0
                    If k < 3 Then P(k, 4, 1) = 1000
                    k += 1
                End While
                P(1, 0, 2) = 1
                ' Layer 0 gets 1 for k 8..11 on rows 0, 2, 3 and 4; row 1 is skipped.
                i = 0
                While i < 5
                    k = 8
                    While k < 12
                        If i <> 1 Then P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                ' Layer 0 gets 2 in the block k 0..1, i 0..3.
                i = 0
                While i < 4
                    k = 0
                    While k < 2
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                ' A 2 by 2 block of layer 2 = 100 sits at k 10..11, i 6..7, and column 3 gets 100
                ' at rows 0, 2, 3 and 4.
                P(11, 7, 2) = 100
                P(11, 6, 2) = 100
                P(10, 7, 2) = 100
                P(10, 6, 2) = 100
                P(3, 0, 2) = 100
                P(3, 2, 2) = 100
                P(3, 3, 2) = 100
                P(3, 4, 2) = 100
                P(3, 4, 3) = 15
                P(11, 5, 5) = 114
                P(0, 1, 5) = 112
                P(10, 6, 3) = 16
                P(11, 7, 3) = 51
                P(1, 6, 3) = 12
                P(2, 6, 3) = 10
                P(3, 0, 3) = 22
                P(3, 2, 3) = 22
                P(3, 3, 3) = 22
                Tank.StParametrs(7, 7, 3, 78, 1)
                P(1, 0, 3) = 9999
            Case 14
                ' (5,4,3) receives 9999 here, and the final write of this branch stores 100 in
                ' (5,4,2).
                Tank.StParametrs(0, 3, 3, 78, 2)
                P(5, 4, 3) = 9999

                ' Row 1 covers k 1..10, row 3 covers k 3..8 and row 6 covers k 3..10. For example,
                ' k = 9 writes rows 1 and 6 but not row 3.
                k = 1
                While k < 11
                    P(k, 1, 2) = 1
                    If k > 2 And k < 9 Then P(k, 3, 2) = 1
                    If k > 2 And k < 11 Then P(k, 6, 2) = 1
                    k += 1
                End While
                ' Columns get vertical runs in layer 2: column 1 over rows 1..7, column 10 over
                ' 1..6, column 8 over 3..7 and column 3 over 3..6.
                i = 1
                While i < 8
                    P(1, i, 2) = 1
                    If i < 7 Then P(10, i, 2) = 1
                    If i > 2 Then P(8, i, 2) = 1
                    If i > 2 And i < 7 Then P(3, i, 2) = 1
                    i += 1
                End While
                P(2, 4, 3) = 22
                P(2, 6, 3) = 20
                P(3, 6, 3) = 21
                P(4, 6, 3) = 20
                P(5, 6, 3) = 21
                P(6, 6, 3) = 20
                P(7, 6, 3) = 21
                P(8, 6, 3) = 20
                ' On row 2, fixed codes 20, 21, 20 at k = 4, 6, 8 alternate with random 50..54
                ' codes at k = 3, 5, 7, 9.
                P(4, 2, 3) = 20
                P(6, 2, 3) = 21
                P(8, 2, 3) = 20
                P(8, 5, 3) = 22
                P(3, 3, 3) = 12
                P(2, 5, 3) = Rnd.Next(50, 55)
                P(2, 5, 2) = 100

                P(3, 2, 3) = Rnd.Next(50, 55)
                P(5, 2, 3) = Rnd.Next(50, 55)
                P(7, 2, 3) = Rnd.Next(50, 55)
                P(9, 2, 3) = Rnd.Next(50, 55)
                P(4, 4, 3) = Rnd.Next(50, 55)
                P(4, 4, 2) = 100

                P(6, 5, 3) = Rnd.Next(50, 55)

                P(9, 0, 3) = Rnd.Next(50, 55)
                P(9, 0, 2) = 100

                ' Row 2 gets layer 2 = 100 for k 2..8 and 101 at k = 9.
                P(2, 2, 2) = 100
                P(3, 2, 2) = 100
                P(4, 2, 2) = 100
                P(5, 2, 2) = 100
                P(6, 2, 2) = 100
                P(7, 2, 2) = 100
                P(8, 2, 2) = 100
                P(9, 2, 2) = 101


                P(8, 0, 5) = 123
                P(8, 4, 5) = 112
                P(10, 3, 5) = 113


                P(7, 7, 2) = 100
                P(7, 7, 3) = 16

                P(3, 0, 2) = 100
                P(3, 0, 3) = 16

                ' Some draws use Next(1, 3) and yield 1 or 2; others use Next(1, 4) and yield
                ' 1..3.
                P(4, 5, 3) = Rnd.Next(1, 4)
                P(5, 5, 3) = Rnd.Next(1, 4)
                P(7, 5, 3) = Rnd.Next(1, 3)
                P(0, 5, 3) = Rnd.Next(1, 3)
                P(11, 7, 3) = Rnd.Next(1, 3)
                P(11, 6, 3) = Rnd.Next(1, 3)

                P(11, 0, 3) = Rnd.Next(1, 4)
                P(10, 0, 3) = Rnd.Next(1, 4)
                P(11, 1, 3) = Rnd.Next(1, 3)

                P(6, 4, 3) = Rnd.Next(1, 3)
                P(5, 4, 2) = 100

            Case 15
                ' Rows 1 and 6 get layer 2 across all columns, and row 3 gets layer 1 = 1000 for k
                ' 0..10, leaving (11,3) out.
                k = 0
                While k < 12
                    P(k, 1, 2) = 1
                    P(k, 6, 2) = 1
                    If k < 11 Then P(k, 3, 1) = 1000
                    k += 1
                End While
                ' Column 2 gets 1000 over all rows, crossing row 3 at (2,3). Column 5 covers rows
                ' 0..4 and column 8 covers rows 2..5 in layer 2.
                i = 0
                While i < 8
                    P(2, i, 1) = 1000
                    If i < 5 Then P(5, i, 2) = 1
                    If i > 1 And i < 6 Then P(8, i, 2) = 1
                    i += 1
                End While
                P(9, 7, 2) = 1
                P(10, 5, 2) = 1
                ' Layer 0 gets 1 in the block k 0..4, i 3..7, which is 25 cells.
                i = 3
                While i < 8
                    k = 0
                    While k < 5
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While

                P(4, 7, 3) = 1
                P(1, 4, 3) = 3
                P(0, 4, 3) = 2
                P(7, 7, 3) = 2
                P(9, 0, 3) = 1
                P(4, 5, 3) = 2
                P(11, 5, 3) = 1
                P(11, 0, 3) = 2
                P(4, 0, 3) = 1
                P(0, 2, 3) = 1
                P(1, 2, 3) = 2
                P(0, 0, 3) = 3

                ' The cells given codes 53, 54 and 50 in layer 3 also get layer 2 values of 101 or
                ' 100.
                P(9, 4, 2) = 101
                P(9, 5, 2) = 101
                P(5, 5, 3) = 53
                P(5, 5, 2) = 101
                P(6, 5, 2) = 101
                P(6, 4, 2) = 100
                P(7, 4, 2) = 101
                P(10, 7, 2) = 101
                P(11, 7, 2) = 101
                P(7, 5, 3) = 54
                P(7, 5, 2) = 101
                P(10, 4, 3) = 50
                P(10, 4, 2) = 100

                P(8, 2, 3) = 16
                P(10, 7, 3) = 15
                P(9, 5, 3) = 12
                P(10, 5, 3) = 20
                P(9, 4, 3) = 22
                P(3, 7, 3) = 21

                P(6, 5, 5) = 113
                P(9, 1, 5) = 103
                P(11, 1, 5) = 124
                P(3, 2, 5) = 121

                ' The tank call and 9999 come last; this is one of the three branches whose third
                ' argument is 0.
                Tank.StParametrs(0, 6, 0, 78, 2)
                P(0, 1, 3) = 9999

            Case 16
                Tank.StParametrs(11, 5, 3, 78, 4)
                P(10, 0, 3) = 9999
                ' For each k, row 1 gets layer 2. Row 6 is used for k 1..6 and row 5 for k 7..11.
                ' Layer 1 goes on row 4 for k 0..4 and on row 3 for k 5..8. For example, k = 7
                ' writes (7,5,2) and (7,3,1), and k = 10 writes only layer 2.
                k = 0
                While k < 12
                    P(k, 1, 2) = 1
                    If k > 0 And k < 7 Then
                        P(k, 6, 2) = 1
                    ElseIf k > 0 Then
                        P(k, 5, 2) = 1
                    End If
                    If k < 5 Then
                        P(k, 4, 1) = 1000
                    ElseIf k < 9 Then
                        P(k, 3, 1) = 1000
                    End If
                    k += 1
                End While
                ' (4,7) and (8,0) extend the layer 1 lines. Together with the column loop below,
                ' column 8 holds 1000 on rows 0..3 and column 4 on rows 3..7.
                P(4, 7, 1) = 1000
                P(8, 0, 1) = 1000
                ' Column 8 gets 1000 on rows 1..2 and column 4 on rows 3..6. Columns 1, 6 and 10
                ' get layer 2 on rows 1..6.
                i = 1
                While i < 7
                    If i < 3 Then P(8, i, 1) = 1000
                    If i > 2 Then P(4, i, 1) = 1000
                    P(1, i, 2) = 1 : P(6, i, 2) = 1 : P(10, i, 2) = 1
                    i += 1
                End While
                ' Column 10 is extended to rows 0 and 7, and (11,1,2) is reset to 0, so row 1 ends
                ' at k = 10.
                P(10, 7, 2) = 1
                P(10, 0, 2) = 1
                P(11, 1, 2) = 0

                P(0, 7, 2) = 101
                P(0, 6, 2) = 100
                P(0, 5, 2) = 100


                P(11, 0, 3) = 21
                P(10, 1, 3) = 12
                P(9, 2, 3) = 20

                P(9, 3, 2) = 100
                P(9, 3, 3) = Rnd.Next(50, 55)

                P(8, 4, 3) = Rnd.Next(1, 4)

                P(0, 0, 3) = Rnd.Next(1, 3)
                P(11, 7, 3) = Rnd.Next(1, 3)

                P(5, 4, 3) = Rnd.Next(1, 3)

                P(5, 2, 2) = 101
                P(5, 2, 3) = 16
                P(4, 2, 2) = 101
                P(4, 2, 3) = 16

                P(5, 0, 2) = 100
                P(5, 0, 3) = 15

                P(1, 7, 2) = 100
                P(1, 7, 3) = 16

                P(0, 2, 5) = 112
                P(7, 2, 5) = 114
                P(3, 7, 5) = 111
                P(2, 0, 5) = 113
            Case 18
                ' (11,0) gets both its 9999 and layer 2 = 100 right away.
                Tank.StParametrs(0, 6, 3, 78, 2)
                P(11, 0, 3) = 9999
                P(11, 0, 2) = 100
                ' Column 1 gets layer 2 and column 5 gets layer 1 over all rows. Column 8 gets
                ' layer 2 on rows 1..6.
                i = 0
                While i < 8
                    P(1, i, 2) = 1
                    P(5, i, 1) = 1000
                    If i > 0 And i < 7 Then
                        P(8, i, 2) = 1
                    End If
                    i += 1
                End While
                ' Both branches of the first If write the same value, so row 3 gets 1000 across
                ' all twelve columns, crossing column 5 at (5,3). For k 1..11, row 6 gets layer 2.
                ' Row 2 is used for k < 9 and row 1 for k 9..11; for example, k = 10 writes
                ' (10,6,2) and (10,1,2).
                k = 0
                While k < 12
                    If k < 6 Then
                        P(k, 3, 1) = 1000
                    Else
                        P(k, 3, 1) = 1000
                    End If
                    If k > 0 Then
                        P(k, 6, 2) = 1
                        If k < 9 Then
                            P(k, 2, 2) = 1
                        Else
                            P(k, 1, 2) = 1
                        End If
                    End If
                    k += 1
                End While

                P(4, 1, 5) = 113
                P(6, 5, 5) = 111
                P(10, 7, 5) = 111
                P(0, 6, 2) = 100

                ' (7,1) gets code 54 with layer 2 = 100, and its neighbours on rows 0..1 draw
                ' small random codes.
                P(7, 1, 3) = 54
                P(7, 1, 2) = 100
                P(6, 1, 3) = Rnd.Next(1, 3)

                P(7, 0, 3) = Rnd.Next(1, 3)
                P(6, 0, 3) = Rnd.Next(1, 4)
                P(4, 0, 3) = Rnd.Next(1, 3)

                P(0, 4, 3) = Rnd.Next(1, 3)
                P(3, 2, 3) = 16
                P(11, 7, 3) = Rnd.Next(1, 3)
                P(9, 5, 3) = Rnd.Next(1, 3)
                P(0, 1, 3) = Rnd.Next(1, 3)
                P(7, 5, 3) = Rnd.Next(1, 3)

                P(9, 4, 3) = 51

                ' Layer 0 gets 1 in the 2 by 2 block k 10..11, i 4..5 and on row 0 for k 8..10.
                P(10, 4, 0) = 1
                P(11, 4, 0) = 1
                P(10, 5, 0) = 1
                P(11, 5, 0) = 1

                P(10, 0, 0) = 1
                P(9, 0, 0) = 1
                P(8, 0, 0) = 1
            Case 17
                Tank.StParametrs(0, 3, 3, 78, 2)
                P(10, 7, 3) = 9999
                ' Column 7 gets layer 1 over all rows. Columns 4, 6, 8 and 10 get layer 2 on rows
                ' 1..7, and column 2 on rows 1..5.
                k = 0
                While k < 8
                    P(7, k, 1) = 1000
                    If k > 0 Then
                        P(4, k, 2) = 1
                        P(6, k, 2) = 1
                        P(8, k, 2) = 1
                        P(10, k, 2) = 1
                        If k < 6 Then
                            P(2, k, 2) = 1
                        End If
                    End If
                    k += 1
                End While

                ' The column loop set (4,4,2) to 1. It is cleared here and set to 101 further
                ' down, so its final value is 101.
                P(4, 4, 2) = 0

                ' Here i walks the first index. Row 3 gets layer 2 for i 0..8, and rows 1 and 5
                ' for i 2..10.
                i = 0
                While i < 12
                    If i < 9 Then
                        P(i, 3, 2) = 1
                    End If
                    If i > 1 And i < 11 Then
                        P(i, 1, 2) = 1
                        P(i, 5, 2) = 1
                    End If
                    i += 1
                End While

                ' Eight cells get a layer 2 value of 100 or 101, each with its own random 50..54
                ' draw in layer 3.
                P(4, 0, 2) = 100
                P(4, 0, 3) = Rnd.Next(50, 55)
                P(3, 2, 2) = 101
                P(3, 2, 3) = Rnd.Next(50, 55)
                P(5, 2, 2) = 101
                P(5, 2, 3) = Rnd.Next(50, 55)

                P(4, 4, 2) = 101
                P(4, 4, 3) = Rnd.Next(50, 55)
                P(9, 4, 2) = 101
                P(9, 4, 3) = Rnd.Next(50, 55)

                P(9, 6, 2) = 101
                P(9, 6, 3) = Rnd.Next(50, 55)

                P(11, 3, 2) = 101
                P(11, 3, 3) = Rnd.Next(50, 55)

                P(2, 0, 3) = 20
                P(2, 1, 3) = 21
                P(3, 3, 3) = 21
                P(3, 4, 3) = 20
                P(4, 7, 3) = 22
                P(6, 2, 3) = 21
                P(8, 3, 3) = 22
                P(8, 5, 3) = 21
                P(10, 1, 3) = 21

                ' Row 0 for k 9..11 gets layer 0 = 2, while the blocks at the end of the branch
                ' use 1.
                P(9, 0, 0) = 2
                P(10, 0, 0) = 2
                P(11, 0, 0) = 2

                P(5, 4, 3) = Rnd.Next(1, 3)
                P(5, 6, 3) = Rnd.Next(1, 3)
                P(9, 3, 3) = Rnd.Next(1, 3)
                P(9, 2, 3) = Rnd.Next(1, 3)
                P(11, 5, 3) = Rnd.Next(1, 3)
                P(11, 6, 3) = Rnd.Next(1, 3)

                P(6, 0, 3) = Rnd.Next(1, 3)
                P(8, 0, 3) = Rnd.Next(1, 3)
                P(0, 4, 3) = Rnd.Next(1, 3)
                P(1, 5, 3) = Rnd.Next(1, 3)

                P(6, 6, 3) = 16

                ' Layer 0 gets 1 in k 0..3, i 6..7 and in k 0..1, i 0..2.
                i = 6
                While i < 8
                    k = 0
                    While k < 4
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While

                i = 0
                While i < 3
                    k = 0
                    While k < 2
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While

                P(10, 5, 5) = 111
                P(8, 7, 5) = 111


            Case 19

                ' For k 0..4, rows 1 and 6 get layer 2. Rows 0 and 7 draw 1 or 2 only for k 1..4,
                ' because k > 0 leaves out column 0.
                k = 0
                While k < 5
                    P(k, 1, 2) = 1 : P(k, 6, 2) = 1
                    If k > 0 Then
                        P(k, 7, 3) = Rnd.Next(1, 3)
                    End If
                    If k > 0 Then
                        P(k, 0, 3) = Rnd.Next(1, 3)
                    End If
                    k += 1
                End While

                P(9, 7, 3) = Rnd.Next(1, 3)

                ' This resets (3,7,3), which the loop above gave a random value, so it ends at 0.
                P(3, 7, 3) = 0
                ' Row 6 continues for k 5..11, and column 5 gets layer 2 over all rows, meeting
                ' row 1 and row 6 at (5,1) and (5,6).
                k = 5
                While k < 12
                    P(k, 6, 2) = 1
                    k += 1
                End While
                i = 0
                While i < 8
                    P(5, i, 2) = 1
                    i += 1
                End While
                ' Layer 0 gets 2 in the block k 7..11, i 0..5 (30 cells) and 1 in the block k
                ' 2..4, i 2..4 (9 cells).
                i = 0
                While i < 6
                    k = 7
                    While k < 12
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                i = 2
                While i < 5
                    k = 2
                    While k < 5
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While
                P(0, 7, 2) = 1
                P(6, 2, 3) = 16
                P(6, 5, 3) = 16


                ' Column 6, rows 0..5, gets layer 2 = 100; two of these cells got 16 in layer 3
                ' just above.
                P(6, 0, 2) = 100
                P(6, 1, 2) = 100
                P(6, 2, 2) = 100
                P(6, 3, 2) = 100
                P(6, 4, 2) = 100
                P(6, 5, 2) = 100

                ' Column 10, rows 0..5, gets 22 throughout, while column 8 mixes 20, 21 and 22.
                P(8, 1, 3) = 22
                P(7, 5, 3) = 20
                P(8, 4, 3) = 20
                P(8, 3, 3) = 21
                P(8, 2, 3) = 20
                P(10, 0, 3) = 22
                P(10, 1, 3) = 22
                P(10, 2, 3) = 22
                P(10, 3, 3) = 22
                P(10, 4, 3) = 22
                P(10, 5, 3) = 22

                P(9, 3, 3) = 11

                ' Near column 0, layer 2 values of 100 and 1 are paired with codes 52 and 51 in
                ' layer 3.
                P(1, 4, 2) = 100
                P(1, 4, 3) = 52
                P(0, 3, 3) = 51
                P(0, 3, 2) = 1
                P(0, 2, 2) = 1
                P(1, 2, 2) = 100
                P(1, 5, 2) = 1

                P(2, 5, 3) = Rnd.Next(1, 3)
                P(0, 4, 3) = Rnd.Next(1, 3)
                P(1, 3, 3) = Rnd.Next(1, 3)

                P(3, 5, 2) = 100
                P(4, 5, 2) = 100
                P(0, 5, 2) = 100
                P(1, 5, 3) = 16

                P(6, 0, 5) = 123
                P(6, 7, 5) = 121

                ' The tank call and 9999 come last, after all random draws.
                Tank.StParametrs(0, 1, 3, 78, 2)
                P(11, 0, 3) = 9999

            Case 20
                ' For k 0..3, row 2 draws 1 or 2 in layer 3 and row 3 gets layer 2. For k 4..11,
                ' row 4 gets layer 2. For k 4..7, the same pass uses k as the second index to draw
                ' column 7 over rows 4..7. For example, k = 5 writes (5,4,2) and (7,5,2).
                k = 0
                While k < 12
                    If k > 3 Then
                        P(k, 4, 2) = 1
                    Else
                        P(k, 2, 3) = Rnd.Next(1, 3)
                        P(k, 3, 2) = 1
                    End If
                    If k > 3 And k < 8 Then
                        P(7, k, 2) = 1
                    End If
                    k += 1
                End While

                P(5, 3, 3) = Rnd.Next(1, 3)
                P(6, 3, 3) = Rnd.Next(1, 3)
                P(4, 5, 3) = Rnd.Next(1, 3)
                P(5, 5, 3) = Rnd.Next(1, 3)

                ' The loop wrote row 3 only for k 0..3; this extends it one cell to k = 4.
                P(4, 3, 2) = 1

                P(3, 4, 2) = 100
                P(3, 4, 3) = 16

                P(11, 4, 5) = 124
                P(9, 2, 5) = 123
                P(8, 1, 5) = 114

                P(0, 4, 3) = 21
                P(2, 4, 3) = 20

                ' (8,5) and (9,5) form a layer 2 pair with codes 50 and 15. (8,3) gets 100 with
                ' 16.
                P(8, 5, 3) = 50
                P(8, 5, 2) = 100
                P(9, 5, 2) = 100
                P(9, 5, 3) = 15
                P(8, 3, 2) = 100
                P(8, 3, 3) = 16

                ' Layer 0 gets 1 on rows 6..7 for k 8..11 and k 5..6, and on rows 5..7 for k 0..3.
                ' Columns 4 and 7 stay unwritten on those rows.
                k = 8
                While k < 12
                    P(k, 6, 0) = 1
                    P(k, 7, 0) = 1
                    k += 1
                End While

                k = 0
                While k < 4
                    P(k, 5, 0) = 1
                    P(k, 6, 0) = 1
                    P(k, 7, 0) = 1
                    k += 1
                End While

                k = 5
                While k < 7
                    P(k, 6, 0) = 1
                    P(k, 7, 0) = 1
                    k += 1
                End While


                Tank.StParametrs(7, 7, 3, 78, 1)
                P(0, 0, 3) = 9999
            Case 21
                ' Row 0's layer 2 gets a single cell at k = 9, apart from the row 1 line drawn
                ' below.
                P(9, 0, 2) = 1
                ' Layer 0 on row 0 covers k 0..8, and layer 2 on row 1 covers k 0..9. Layer 0 on
                ' row 7 and layer 2 on row 6 cover every k. For example, k = 9 skips row 0, and k
                ' = 10 writes only rows 6 and 7.
                k = 0
                While k < 12
                    If k < 10 Then
                        If k < 9 Then P(k, 0, 0) = 1
                        P(k, 1, 2) = 1
                    End If
                    P(k, 7, 0) = 1
                    P(k, 6, 2) = 1
                    k += 1
                End While
                ' Layer 0 gets 1 in the block k 0..7, i 2..5, which is 32 cells.
                i = 2
                While i < 6
                    k = 0
                    While k < 8
                        P(k, i, 0) = 1
                        k += 1
                    End While
                    i += 1
                End While

                ' Eleven cells get a layer 2 value of 100 or 101 with a random 50..54 code. (0,0),
                ' (2,2) and (5,5) get 100 without a code.
                P(0, 0, 2) = 100
                P(5, 0, 2) = 100
                P(5, 0, 3) = Rnd.Next(50, 55)

                P(10, 1, 2) = 101
                P(10, 1, 3) = Rnd.Next(50, 55)

                P(1, 2, 2) = 101
                P(1, 2, 3) = Rnd.Next(50, 55)
                P(2, 2, 2) = 100
                P(7, 2, 2) = 100
                P(7, 2, 3) = Rnd.Next(50, 55)

                P(2, 3, 2) = 100
                P(2, 3, 3) = Rnd.Next(50, 55)

                P(5, 4, 2) = 100
                P(5, 4, 3) = Rnd.Next(50, 55)

                P(5, 5, 2) = 100
                P(2, 5, 2) = 100
                P(2, 5, 3) = Rnd.Next(50, 55)
                P(6, 5, 2) = 100
                P(6, 5, 3) = Rnd.Next(50, 55)
                P(8, 5, 2) = 100
                P(8, 5, 3) = Rnd.Next(50, 55)

                P(10, 7, 2) = 100
                P(10, 7, 3) = Rnd.Next(50, 55)

                P(10, 0, 3) = 22
                P(1, 1, 3) = 21
                P(8, 2, 3) = 21
                P(9, 2, 3) = 20
                P(3, 3, 3) = 20
                P(4, 3, 3) = 21
                P(2, 4, 3) = 22
                P(7, 5, 3) = 21

                ' (3,4), (4,4) and (6,4) get layer 2 = 100, with 15 or 16 in layer 3.
                P(3, 4, 2) = 100
                P(4, 4, 2) = 100
                P(6, 4, 2) = 100
                P(3, 4, 3) = 15
                P(4, 4, 3) = 16
                P(6, 4, 3) = 16

                P(1, 7, 3) = Rnd.Next(1, 3)
                P(11, 1, 3) = Rnd.Next(1, 3)
                P(11, 7, 3) = Rnd.Next(1, 3)
                P(7, 0, 3) = Rnd.Next(1, 3)
                P(4, 0, 3) = Rnd.Next(1, 3)
                P(0, 5, 3) = Rnd.Next(1, 3)
                P(6, 7, 3) = Rnd.Next(1, 3)

                P(9, 1, 5) = 124
                P(1, 3, 5) = 114

                ' The third argument is 0 here, and the fifth is 4, as in case 16.
                Tank.StParametrs(11, 3, 0, 78, 4)
                P(0, 0, 3) = 9999

            Case 22

                ' Every cell gets layer 0 = 2. Row 2 gets layer 1 for k 0..3 and layer 2 = 100 for
                ' k 4..11, row 1 gets layer 1 for k 3..11, and row 4 gets layer 2 for k 1..5. For
                ' example, (5,2) ends with layer 0 = 2 and layer 2 = 100, but no layer 1 value.
                i = 0
                While i < 8
                    k = 0
                    While k < 12
                        P(k, i, 0) = 2
                        If i = 2 And k < 4 Then
                            P(k, i, 1) = 1000
                        End If
                        If i = 1 And k > 2 Then
                            P(k, i, 1) = 1000
                        End If
                        If i = 4 And k > 0 And k < 6 Then
                            P(k, i, 2) = 1
                        End If
                        If i = 2 And k > 3 And k < 12 Then
                            P(k, i, 2) = 100
                        End If
                        k += 1
                    End While
                    i += 1
                End While

                ' Two more layer 1 cells are set on row 0. (8,1) and (9,1), filled by the loop,
                ' are reset to 0, leaving a two-cell gap in row 1.
                P(10, 0, 1) = 1000
                P(7, 0, 1) = 1000
                P(8, 1, 1) = 0
                P(9, 1, 1) = 0

                ' The gap cells then get layer 2 = 100, and (8,0) gets 1.
                P(8, 1, 2) = 100
                P(8, 0, 2) = 1

                P(9, 1, 2) = 100

                ' Column 1 gets layer 2 = 1 on rows 0..4. The loop above wrote row 2's layer 2
                ' only from k = 4 on, so no value there is replaced.
                i = 0
                While i < 5
                    P(1, i, 2) = 1
                    i += 1
                End While
                P(5, 3, 2) = 1

                ' Column 10 gets layer 2 on rows 3..7, and row 6 gets it at k 5..9.
                i = 3
                While i < 8
                    P(10, i, 2) = 1
                    i += 1
                End While


                P(1, 5, 2) = 1
                P(4, 5, 2) = 1


                P(6, 4, 2) = 1
                P(7, 4, 2) = 1

                P(9, 6, 2) = 1
                P(8, 6, 2) = 1
                P(7, 6, 2) = 1
                P(6, 6, 2) = 1
                P(5, 6, 2) = 1

                P(5, 7, 2) = 101


                ' Codes 50 to 54 in layer 3 are spread over cells without a matching layer 2
                ' write, unlike in most other branches.
                P(7, 3, 3) = 54
                P(9, 4, 3) = 53
                P(1, 6, 3) = 51
                P(7, 5, 3) = 50
                P(4, 6, 3) = 52
                P(8, 7, 3) = 51

                P(8, 1, 5) = 124
                P(5, 2, 5) = 124
                P(0, 3, 5) = 112
                P(3, 5, 5) = 111
                P(6, 6, 5) = 111

                P(8, 3, 2) = 100
                P(9, 3, 2) = 101


                P(8, 3, 3) = 16
                P(9, 2, 3) = 16
                P(5, 7, 3) = 16

                ' Rows 0..2 near the top get codes 15, 20 and 21, and the left corners (0..2,
                ' 0..1) get 22.
                P(7, 2, 3) = 15
                P(6, 2, 3) = 20
                P(9, 1, 3) = 21
                P(8, 0, 3) = 20

                P(0, 1, 3) = 22
                P(0, 0, 3) = 22
                P(2, 1, 3) = 22
                P(2, 0, 3) = 22

                Tank.StParametrs(10, 7, 3, 78, 1)
                P(1, 0, 3) = 9999

            Case 23

                ' This branch rebuilds case 0's layout with one loop fewer. It omits case 0's
                ' layer 4 cells, its 12 at (10,1,3) and its final overwrite of (6,4,2), so here
                ' (6,4,2) stays 100.
                i = 4
                While i < 8
                    k = 0
                    While k < 7
                        P(k, i, 0) = 2
                        k += 1
                    End While
                    i += 1
                End While
                i = 0
                While i < 8
                    k = 8
                    While k < 12
                        If i <> 6 Then
                            P(k, i, 0) = 1
                        End If
                        k += 1
                    End While
                    i += 1
                End While

                k = 0
                While k < 8
                    ' One pass writes column 1 in layer 2 and columns 3 and 7 in layer 1, the same
                    ' cells that case 0 writes in a separate loop.
                    P(1, k, 2) = 1 : P(3, k, 1) = 1000 : P(7, k, 1) = 1000
                    k += 1
                End While

                k = 1
                While k < 12
                    P(k, 6, 2) = 1
                    If k < 6 Then P(k, 1, 2) = 1
                    k += 1
                End While
                P(5, 0, 2) = 1
                P(6, 5, 2) = 100
                P(5, 5, 2) = 100
                P(6, 4, 2) = 100
                P(5, 4, 2) = 100
                P(5, 5, 3) = 15
                P(6, 4, 3) = 16
                P(10, 7, 3) = 16
                P(2, 1, 3) = 10
                P(4, 1, 3) = 10
                P(8, 1, 5) = 114
                P(5, 3, 5) = 124
                P(4, 2, 5) = 124
                P(4, 4, 5) = 113
                P(0, 2, 3) = 2
                P(6, 0, 3) = 3
                P(4, 0, 3) = 51
                Tank.StParametrs(1, 7, 3, 78, 1)
                P(1, 0, 3) = 9999


            Case 24

                ' For k 1..9, rows 1 and 6 get layer 2. At k = 10, the cells (9,2), (9,5), (10,2)
                ' and (10,5) are written instead, so (10,1) and (10,6) are never set by this loop.
                k = 1
                While k < 11
                    If k < 10 Then
                        P(k, 1, 2) = 1
                        P(k, 6, 2) = 1
                    Else
                        P(k - 1, 2, 2) = 1
                        P(k - 1, 5, 2) = 1
                        P(k, 2, 2) = 1
                        P(k, 5, 2) = 1
                    End If
                    k += 1
                End While
                ' Columns 1 and 10, rows 2..5, get layer 2, closing the left and right sides of
                ' the row 1 and row 6 lines.
                i = 2
                While i < 6
                    P(1, i, 2) = 1
                    P(10, i, 2) = 1
                    i += 1
                End While

                P(5, 0, 2) = 1
                P(4, 7, 2) = 1

                ' (7,0) and (10,6) get layer 2 = 100 with 15, and (8,5) gets 100 with 16.
                P(6, 0, 2) = 100
                P(7, 0, 2) = 100

                P(7, 0, 3) = 15

                P(10, 6, 2) = 100
                P(10, 6, 3) = 15

                P(8, 5, 2) = 100
                P(8, 5, 3) = 16

                ' Columns 0 and 11 get layer 2 = 100 on rows 2..4 and 3..6, and (3,0) and (4,0)
                ' get it at the top.
                P(0, 2, 2) = 100
                P(0, 3, 2) = 100
                P(0, 4, 2) = 100
                P(11, 5, 2) = 100
                P(11, 6, 2) = 100
                P(11, 4, 2) = 100
                P(11, 3, 2) = 100

                P(3, 0, 2) = 100
                P(4, 0, 2) = 100

                P(11, 7, 3) = 51
                P(3, 2, 3) = 20
                P(3, 7, 3) = 21
                P(5, 7, 3) = 20

                ' Twenty-three layer 3 cells draw either 1..2 or 1..3, depending on whether Next's
                ' upper bound is 3 or 4.
                P(2, 0, 3) = Rnd.Next(1, 4)
                P(8, 0, 3) = Rnd.Next(1, 3)
                P(11, 0, 3) = Rnd.Next(1, 4)

                P(6, 2, 3) = Rnd.Next(1, 4)
                P(8, 2, 3) = Rnd.Next(1, 3)
                P(11, 2, 3) = Rnd.Next(1, 4)

                P(2, 3, 3) = Rnd.Next(1, 3)
                P(4, 3, 3) = Rnd.Next(1, 4)
                P(5, 3, 3) = Rnd.Next(1, 4)
                P(7, 3, 3) = Rnd.Next(1, 4)

                P(6, 4, 3) = Rnd.Next(1, 4)
                P(8, 4, 3) = Rnd.Next(1, 3)

                P(0, 5, 3) = Rnd.Next(1, 4)
                P(2, 5, 3) = Rnd.Next(1, 4)
                P(3, 5, 3) = Rnd.Next(1, 3)
                P(4, 5, 3) = Rnd.Next(1, 4)
                P(5, 5, 3) = Rnd.Next(1, 4)

                P(1, 7, 3) = Rnd.Next(1, 3)
                P(2, 7, 3) = Rnd.Next(1, 3)
                P(7, 7, 3) = Rnd.Next(1, 4)
                P(9, 7, 3) = Rnd.Next(1, 4)
                P(10, 7, 3) = Rnd.Next(1, 3)
                P(11, 7, 3) = Rnd.Next(1, 3)

                P(0, 1, 3) = Rnd.Next(1, 3)

                ' Fixed codes 10, 11 and 12 are written after the random draws; none of them falls
                ' on a cell drawn above.
                P(6, 3, 3) = 12
                P(10, 3, 3) = 10

                P(11, 1, 3) = 11
                P(9, 4, 3) = 10

                P(2, 4, 5) = 114
                P(5, 2, 5) = 121
                P(9, 3, 5) = 112
                P(7, 6, 5) = 102

                P(1, 1, 5) = 122

                ' The tank call and 9999 end the branch, so (5,0,3) is not touched by any draw
                ' above.
                Tank.StParametrs(4, 7, 3, 78, 1)
                P(5, 0, 3) = 9999

        End Select
    End Sub
End Module
