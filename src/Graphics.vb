''' <summary>
''' Draws an emulated 160 by 144 display one scan line at a time into the shared vram array, and
''' copies finished frames to a DirectDraw surface. Drawline4 paints with the four-shade colid2
''' palettes and Drawline with per-tile attributes and GbcPalette colors. Both read the current line
''' from RAM(65348), return early if lastline already matches, and then paint background, window and
''' sprites in that order, so later layers overwrite earlier ones. DrawScreen skips frames and
''' limits speed before presenting vram. The renderers rely on the lookup tables that initColors
''' builds, and setGBPal rewrites one colid2 palette from a packed byte.
''' </summary>
Module Graphics

    ''' <summary>
    ''' Presents one frame from vram or skips it. FPS counts every call, whether drawn or skipped.
    ''' With fskip = 3, fmode 0 draws only calls 3, 6 and 9 and skips the rest, while any other
    ''' fmode skips exactly those calls and draws the others. fskip must not be zero, because
    ''' Integer Mod by zero throws. Every path runs the same delay wait when LimitFps is set, so
    ''' pacing holds even when drawing is skipped.
    ''' </summary>
    Sub DrawScreen()
        FPS += 1
        If fmode = 0 Then 'frame skip
            If FPS Mod fskip > 0 Then
                ' SkipFrame stays True until a frame is actually drawn, because only the draw path
                ' resets it.
                SkipFrame = True
                If LimitFps Then
                    Do
                        ' Busy-waits until (CurEnd - curStart) / curFreq reaches delay. curStart is
                        ' only read here, so the caller must mark the start of the frame. DoEvents
                        ' keeps the form answering input during the wait.
                        QueryPerformanceCounter(CurEnd)
                        dblResult = (CurEnd - curStart) / curFreq
                        Application.DoEvents()
                    Loop While dblResult < delay
                End If
                Exit Sub
            End If
        Else
            ' The test is inverted in this mode: a remainder of zero means skip, so one frame in
            ' every fskip is dropped instead of one in every fskip being drawn.
            If (FPS Mod fskip) = 0 Then
                SkipFrame = True
                If LimitFps Then
                    Do
                        QueryPerformanceCounter(CurEnd)
                        dblResult = (CurEnd - curStart) / curFreq
                        Application.DoEvents()
                    Loop While dblResult < delay
                End If
                Exit Sub
            End If
        End If

        ' GetDc and ReleaseDc bracket the GDI copy, so the back buffer is released before it
        ' becomes the source of Draw.
        desthdc = DirectXHost.backbuffer.GetDc()
        ' Copies the 160 x 144 vram array unscaled, using BitmapInfoData as its format.
        StretchDIBits(desthdc.ToInt32, 0, 0, 160, 144, 0, 0, 160, 144, vram(0, 0), BitmapInfoData, 0, vbSrcCopy)
        DirectXHost.backbuffer.ReleaseDc(desthdc)
        ' Stretches the back buffer into the rectangle frmmain reports, so window scaling happens
        ' here rather than in StretchDIBits. DoNotWait and Async let Draw return without waiting
        ' for the blit.
        DirectXHost.primary.Draw(frmmain.Instance.getrect(), DirectXHost.backbuffer, Microsoft.DirectX.DirectDraw.DrawFlags.DoNotWait Or Microsoft.DirectX.DirectDraw.DrawFlags.Async)
        SkipFrame = False
        If LimitFps Then
            Do
                QueryPerformanceCounter(CurEnd)
                dblResult = (CurEnd - curStart) / curFreq
                Application.DoEvents()
            Loop While dblResult < delay
        End If
    End Sub
    '
    Sub Drawline4()
        ' Renders one line in four shades through the colid2 palettes. If RAM(65348) still equals
        ' lastline, the line is already in vram and nothing happens, so repeated calls within one
        ' line cost nothing more. Fields such as MoveValue1, ScreenX and tilemap are scratch
        ' values that every section below reuses.
        curline = RAM(65348)(0)
        If curline = lastline Then Exit Sub
        lastline = curline

        ' Bit 16 of RAM(65344) picks tile data at &H8000 with unsigned tile numbers. When the bit
        ' is clear, &H8800 is used and the tile number is made signed below.
        If RAM(65344)(0) And 16 Then
            TileData = &H8000
        Else
            TileData = &H8800
        End If

        'Do map

        If BackgroundVisible Then
            ' Bit 8 chooses which 1024-byte map, &H9C00 or &H9800, the background reads, and
            ' BackgroundMap records the choice.
            If RAM(65344)(0) And 8 Then
                tilemap = &H9C00
                BackgroundMap = &H9C00
            Else
                tilemap = &H9800
                BackgroundMap = &H9800
            End If
            ' tileend is the last byte of the 32 by 32 map, used below to wrap rows that run past
            ' the bottom.
            tileend = tilemap + 1023
            ' Example: RAM(65347) = 13 gives MapColumn 1 and ScreenX starting at -5. Columns 5 to
            ' 7 of the first tile then land on x 0 to 2, and the rest of that tile is clipped.
            xoffset = RAM(65347)(0)
            ' yoffset is the line within the map. Its value divided by 8 picks the map row, and
            ' its low three bits pick the row inside the tile.
            yoffset = RAM(65346)(0) + curline
            MapColumn = xoffset \ 8
            MapRow = yoffset \ 8
            yoffset = yoffset And 7
            xoffset = -(xoffset And 7)

            ScreenX = xoffset
            Do While ScreenX <= 159
                tiletmp = tilemap + (MapRow * 32) + MapColumn
                ' MapRow is not wrapped at 32, so a row past the map is brought back by one
                ' subtraction. With RAM(65346) = 250 and curline 10, yoffset is 260 and MapRow 32,
                ' which puts tiletmp 1024 past the map start, so it returns to row 0. For lines up
                ' to 143, yoffset is at most 398 (row 49), so one subtraction is enough.
                If tiletmp > tileend Then tiletmp -= 1024

                ' In &H8800 mode, Xor &H80 turns tile number 0 into 128 and 128 into 0. Numbers 0
                ' to 127 therefore land at &H9000 to &H97F0, and 128 to 255 at &H8800 to &H8FF0.
                If TileData = &H8000 Then tileptr = RAM(tiletmp)(0) * 16 _
                        Else tileptr = (RAM(tiletmp)(0) Xor &H80) * 16
                ' MapColumn wraps at 32, so a line that scrolls past the map's right edge
                ' continues from its left column.
                MapColumn = (MapColumn + 1) Mod 32
                ' Each tile takes 16 bytes, two per row. The byte at memptr gives the low bit of
                ' each pixel and the byte at memptr + 1 gives the high bit.
                memptr = TileData + (tileptr) + (yoffset And 7) * 2
                ' MoveValue1 holds the high-bit plane and MoveValue2 the low one, matching
                ' colid2's (palette, high bit, low bit) indexing.
                MoveValue1 = RAM(memptr + 1)(0)
                MoveValue2 = RAM(memptr)(0)

                ' A tile with ScreenX from 0 to 152 is fully on screen and is written without
                ' per-pixel checks. Bit 0 of each plane is the rightmost pixel, so pixels go from
                ' ScreenX + 7 down to ScreenX while both bytes shift right.
                If ScreenX > -1 And ScreenX < 153 Then
                    vram(curline, ScreenX + 7) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 6) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 5) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 4) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 3) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 2) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 1) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                Else
                    ' A partly visible tile tests each column against 0 to 159 separately. The
                    ' shifts still run for clipped pixels, so the next pixel reads the right bit.
                    If ScreenX < 153 Then vram(curline, ScreenX + 7) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -7 And ScreenX < 154 Then vram(curline, ScreenX + 6) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -6 And ScreenX < 155 Then vram(curline, ScreenX + 5) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -5 And ScreenX < 156 Then vram(curline, ScreenX + 4) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -4 And ScreenX < 157 Then vram(curline, ScreenX + 3) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -3 And ScreenX < 158 Then vram(curline, ScreenX + 2) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -2 And ScreenX < 159 Then vram(curline, ScreenX + 1) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -1 Then vram(curline, ScreenX) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                End If
                ScreenX += 8
            Loop
        End If

        'Do window
        If (RAM(65344)(0) And 32) = 32 And WindowVisible And curline >= RAM(65354)(0) And RAM(65355)(0) < 167 Then
            If RAM(65344)(0) And 64 Then
                tilemap = &H9C00
            Else
                tilemap = &H9800
            End If
            yoffset = curline - RAM(65354)(0)
            tilemap += ((yoffset \ 8) * 32)
            yoffset = yoffset And 7
            ' Window X is stored plus 7, so a value of 7 puts the window at x 0, and values under
            ' 7 start it partly off the left edge. There is no horizontal wrap: tilemap simply
            ' advances one entry per tile.
            ScreenX = RAM(65355)(0) - 7
            Do While ScreenX <= 159

                If TileData = &H8000 Then tileptr = RAM(tilemap)(0) * 16 _
                Else tileptr = ((RAM(tilemap)(0) Xor &H80) * 16)
                memptr = TileData + (tileptr) + ((yoffset And 7) * 2)
                MoveValue1 = RAM(memptr + 1)(0)
                MoveValue2 = RAM(memptr)(0)

                If ScreenX > -1 And ScreenX < 153 Then
                    vram(curline, ScreenX + 7) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 6) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 5) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 4) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 3) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 2) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 1) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    tilemap += 1
                Else
                    If ScreenX < 153 Then vram(curline, ScreenX + 7) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -7 And ScreenX < 154 Then vram(curline, ScreenX + 6) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -6 And ScreenX < 155 Then vram(curline, ScreenX + 5) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -5 And ScreenX < 156 Then vram(curline, ScreenX + 4) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -4 And ScreenX < 157 Then vram(curline, ScreenX + 3) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -3 And ScreenX < 158 Then vram(curline, ScreenX + 2) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -2 And ScreenX < 159 Then vram(curline, ScreenX + 1) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -1 Then vram(curline, ScreenX) = colid2(0, MoveValue1 And 1, MoveValue2 And 1)
                    tilemap += 1
                End If
                ScreenX += 8
            Loop
        End If

        'Sprite stuff
        If (RAM(65344)(0) And 2 And CInt(ObjectVisible)) Then
            ' CInt(True) is -1 with all bits set, so the test above keeps bit 2 of RAM(65344) only
            ' when ObjectVisible. Bit 4 then selects 16-line sprites, and SpriteLastRow is the last
            ' row inside a sprite, 7 or 15.
            If (RAM(65344)(0) And 4) = 0 Then SpriteLastRow = 7 Else SpriteLastRow = 15

            ' Sprite entries are four bytes: Y, X, tile and attributes. The scan starts at 65180
            ' and steps down by 4 to &HFE00, covering 40 entries from last to first. Where sprites
            ' overlap, the entry at the lowest address is drawn last and ends on top.
            tilemap = 65180
            Do
                ScreenY = RAM(tilemap)(0) - 16
                ScreenX = RAM(tilemap + 1)(0) - 8
                ' Sprite bytes hold Y plus 16 and X plus 8. A sprite is on this line when curline
                ' lies in ScreenY to ScreenY + SpriteLastRow and at least one of its columns lands in
                ' 0 to 159.
                If ScreenY <= curline And (ScreenY + SpriteLastRow) >= curline And ScreenX > -8 And ScreenX < 160 Then
                    ' Eight-line sprites use the tile number as given. Sixteen-line sprites clear
                    ' bit 0, so the pair starts on an even tile and the 16 rows run through two
                    ' consecutive tiles.
                    If SpriteLastRow = 7 Then
                        tileptr = Memory.readM(tilemap + 2) * 16
                    Else
                        tileptr = (RAM(tilemap + 2)(0) And &HFE) * 16
                    End If
                    ' TCol is 1 when attribute bit &H80 is set and 0 otherwise, because True
                    ' converts to -1 and the negation yields 1. When TCol is set, the sprite shows
                    ' only over background color 0.
                    TCol = -((RAM(tilemap + 3)(0) And &H80) > 0)

                    ' spat picks colid2 palette 2 when attribute bit &H10 is set and palette 1
                    ' otherwise, since -(True) + 1 = 2 and -(False) + 1 = 1.
                    spat = -((Memory.readM(tilemap + 3) And &H10) > 0) + 1

                    ' SpriteFlipX holds &H20 or 0, and any nonzero value counts as True in the
                    ' test below.
                    SpriteFlipX = RAM(tilemap + 3)(0) And &H20
                    memptr = &H8000 + tileptr
                    ' Attribute bit &H40 flips the sprite vertically by reading rows from the
                    ' bottom. Example: a 16-line sprite on its row 3 reads offset 30 - 6 = 24,
                    ' which is its row 12.
                    If (RAM(tilemap + 3)(0) And &H40) Then
                        memptr = memptr + (SpriteLastRow * 2) - ((curline - ScreenY) * 2)
                    Else
                        memptr = memptr + ((curline - ScreenY) * 2)
                    End If
                    ' MirrorBuffer reverses a byte's bits, so a flipped sprite is drawn by the
                    ' same right-to-left pixel sequence.
                    If SpriteFlipX Then
                        MoveValue1 = MirrorBuffer(RAM(memptr + 1)(TileBank))
                        MoveValue2 = MirrorBuffer(RAM(memptr)(TileBank))
                    Else
                        MoveValue1 = RAM(memptr + 1)(TileBank)
                        MoveValue2 = RAM(memptr)(TileBank)
                    End If

                    ' colidx is zero only for a pixel whose two bits are both zero. Such pixels
                    ' are skipped, leaving whatever lies beneath visible.
                    If TCol = 0 Then
                        'Don't check transparency
                        If ScreenX < 153 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 7) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -7 And ScreenX < 154 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 6) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -6 And ScreenX < 155 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 5) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -5 And ScreenX < 156 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 4) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -4 And ScreenX < 157 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 3) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -3 And ScreenX < 158 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 2) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -2 And ScreenX < 159 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 1) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -1 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                    Else
                        'Check transparency
                        BackgroundColor0 = colid2(0, 0, 0)
                        ' With TCol set, a sprite pixel replaces only pixels still equal to color
                        ' 0 of background palette 0, so background and window pixels of any other
                        ' shade stay in front.
                        If ScreenX < 153 Then If vram(curline, ScreenX + 7) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 7) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -7 And ScreenX < 154 Then If vram(curline, ScreenX + 6) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 6) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -6 And ScreenX < 155 Then If vram(curline, ScreenX + 5) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 5) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -5 And ScreenX < 156 Then If vram(curline, ScreenX + 4) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 4) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -4 And ScreenX < 157 Then If vram(curline, ScreenX + 3) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 3) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -3 And ScreenX < 158 Then If vram(curline, ScreenX + 2) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 2) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -2 And ScreenX < 159 Then If vram(curline, ScreenX + 1) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 1) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -1 Then If vram(curline, ScreenX) = BackgroundColor0 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX) = colid2(spat, MoveValue1 And 1, MoveValue2 And 1)
                    End If

                End If
                ' Stepping back four bytes moves to the previous entry. The loop ends after the
                ' entry at &HFE00 has been handled.
                tilemap -= 4
            Loop While tilemap >= &HFE00
        End If
    End Sub
    ''' <summary>
    ''' Renders one line like Drawline4 but takes colors from tile attributes. For each map address,
    ''' bank 0 holds the tile number and bank 1 holds its attributes: palette in bits 0 to 2, tile
    ''' bank in bit 3, horizontal flip in bit 5 and vertical flip in bit 6. ccid is refilled for
    ''' every tile with the four GbcPalette colors of that palette, indexed (high bit, low bit).
    ''' </summary>
    Sub Drawline()
        curline = RAM(65348)(0)
        If curline = lastline Then Exit Sub
        lastline = curline

        If RAM(65344)(0) And 16 Then
            TileData = &H8000
        Else
            TileData = &H8800
        End If

        'Do map

        If BackgroundVisible Then
            If RAM(65344)(0) And 8 Then
                tilemap = &H9C00
                BackgroundMap = &H9C00
            Else
                tilemap = &H9800
                BackgroundMap = &H9800
            End If
            tileend = tilemap + 1023
            xoffset = RAM(65347)(0)
            yoffset = RAM(65346)(0) + curline
            MapColumn = xoffset \ 8
            MapRow = yoffset \ 8
            yoffset = yoffset And 7
            xoffset = -(xoffset And 7)

            ScreenX = xoffset
            Do While ScreenX <= 159
                tiletmp = tilemap + (MapRow * 32) + MapColumn
                If tiletmp > tileend Then tiletmp -= 1024

                If TileData = &H8000 Then tileptr = RAM(tiletmp)(0) * 16 _
                        Else tileptr = (RAM(tiletmp)(0) Xor &H80) * 16

                'Get color info

                bgat = RAM(tiletmp)(1)
                PaletteNumber = bgat And 7
                ' TileColor0 records color 0 of the tile drawn in each eight-pixel slot of the
                ' line, and the sprite priority test below compares against it. ScreenX \ 8
                ' truncates toward zero, so a tile starting at -5 still uses slot 0, and the last
                ' slot is 19.
                TileColor0(ScreenX \ 8) = GbcPalette(BackgroundPalette(PaletteNumber, 0))
                ' Each field is shifted down to 0 or 1, so TileBank can index RAM's second
                ' dimension directly.
                TileBank = (bgat And 8) \ 8
                FlipX = (bgat And 32) \ 32
                FlipY = (bgat And 64) \ 64
                ccid(0, 0) = GbcPalette(BackgroundPalette(PaletteNumber, 0))
                ccid(0, 1) = GbcPalette(BackgroundPalette(PaletteNumber, 1))
                ccid(1, 0) = GbcPalette(BackgroundPalette(PaletteNumber, 2))
                ccid(1, 1) = GbcPalette(BackgroundPalette(PaletteNumber, 3))

                'End color info
                If FlipY Then
                    ' Vertical flip reads tile row 7 minus yoffset through the offset 14 - 2 *
                    ' row. Example: row 2 reads bytes 10 and 11, which belong to row 5.
                    memptr = TileData + (tileptr) + 14 - ((yoffset And 7) * 2)
                Else
                    memptr = TileData + (tileptr) + ((yoffset And 7) * 2)
                End If
                If FlipX Then
                    ' Both planes come from the bank the attribute selects, while the tile number
                    ' itself was read from bank 0. Flipped tiles go through MirrorBuffer so the
                    ' same pixel sequence draws them mirrored.
                    MoveValue1 = MirrorBuffer(RAM(memptr + 1)(TileBank))
                    MoveValue2 = MirrorBuffer(RAM(memptr)(TileBank))
                Else
                    MoveValue1 = RAM(memptr + 1)(TileBank)
                    MoveValue2 = RAM(memptr)(TileBank)
                End If

                MapColumn = (MapColumn + 1) Mod 32

                If ScreenX > -1 And ScreenX < 153 Then
                    vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                Else
                    If ScreenX < 153 Then vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -7 And ScreenX < 154 Then vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -6 And ScreenX < 155 Then vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -5 And ScreenX < 156 Then vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -4 And ScreenX < 157 Then vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -3 And ScreenX < 158 Then vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -2 And ScreenX < 159 Then vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -1 Then vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                End If
                ScreenX += 8
            Loop
        End If

        'Do window
        If (RAM(65344)(0) And 32) = 32 And WindowVisible And curline >= RAM(65354)(0) And RAM(65355)(0) < 167 Then
            If RAM(65344)(0) And 64 Then
                tilemap = &H9C00
            Else
                tilemap = &H9800
            End If
            ' Window tiles take attributes the same way as background tiles but do not write
            ' TileColor0, so the sprite test below keeps the slot colors the background recorded.
            yoffset = curline - RAM(65354)(0)
            tilemap += ((yoffset \ 8) * 32)
            yoffset = yoffset And 7
            ScreenX = RAM(65355)(0) - 7
            Do While ScreenX <= 159

                If TileData = &H8000 Then tileptr = RAM(tilemap)(0) * 16 _
                Else tileptr = ((RAM(tilemap)(0) Xor &H80) * 16)
                'Get color (GBC) information
                bgat = RAM(tilemap)(1)
                PaletteNumber = bgat And 7
                TileBank = (bgat And 8) \ 8
                FlipX = (bgat And 32) \ 32
                FlipY = (bgat And 64) \ 64
                ccid(0, 0) = GbcPalette(BackgroundPalette(PaletteNumber, 0))
                ccid(0, 1) = GbcPalette(BackgroundPalette(PaletteNumber, 1))
                ccid(1, 0) = GbcPalette(BackgroundPalette(PaletteNumber, 2))
                ccid(1, 1) = GbcPalette(BackgroundPalette(PaletteNumber, 3))
                'End get color (GBC) info

                If FlipY Then
                    ' yoffset is already reduced to 0 to 7 on the line above, so the row offset
                    ' here ranges from 0 to 14.
                    memptr = TileData + (tileptr) + 14 - (yoffset * 2)
                Else
                    memptr = TileData + (tileptr) + (yoffset * 2)
                End If
                If FlipX Then
                    MoveValue1 = MirrorBuffer(RAM(memptr + 1)(TileBank))
                    MoveValue2 = MirrorBuffer(RAM(memptr)(TileBank))
                Else
                    MoveValue1 = RAM(memptr + 1)(TileBank)
                    MoveValue2 = RAM(memptr)(TileBank)
                End If

                If ScreenX > -1 And ScreenX < 153 Then
                    vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                Else
                    If ScreenX < 153 Then vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -7 And ScreenX < 154 Then vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -6 And ScreenX < 155 Then vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -5 And ScreenX < 156 Then vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -4 And ScreenX < 157 Then vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -3 And ScreenX < 158 Then vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -2 And ScreenX < 159 Then vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    MoveValue1 = MoveValue1 \ 2
                    MoveValue2 = MoveValue2 \ 2
                    If ScreenX > -1 Then vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                End If
                tilemap += 1
                ScreenX += 8
            Loop
        End If

        'Sprite stuff
        If (RAM(65344)(0) And 2 And CInt(ObjectVisible)) Then
            If (RAM(65344)(0) And 4) = 0 Then SpriteLastRow = 7 Else SpriteLastRow = 15

            tilemap = 65180
            Do
                ScreenY = RAM(tilemap)(0) - 16
                ScreenX = RAM(tilemap + 1)(0) - 8
                If ScreenY <= curline And (ScreenY + SpriteLastRow) >= curline And ScreenX > -8 And ScreenX < 160 Then
                    If SpriteLastRow = 7 Then
                        tileptr = Memory.readM(tilemap + 2) * 16
                    Else
                        tileptr = (RAM(tilemap + 2)(0) And &HFE) * 16
                    End If
                    TCol = -((RAM(tilemap + 3)(0) And &H80) > 0)
                    SpriteFlipX = RAM(tilemap + 3)(0) And &H20
                    ' Attribute bit 8 chooses the bank for the sprite's tile data, and bits 0 to 2
                    ' choose one of the ObjectPalette sets, loaded into ccid the same way as for
                    ' background tiles.
                    TileBank = (RAM(tilemap + 3)(0) And 8) \ 8
                    PaletteNumber = RAM(tilemap + 3)(0) And 7
                    ccid(0, 0) = GbcPalette(ObjectPalette(PaletteNumber, 0))
                    ccid(0, 1) = GbcPalette(ObjectPalette(PaletteNumber, 1))
                    ccid(1, 0) = GbcPalette(ObjectPalette(PaletteNumber, 2))
                    ccid(1, 1) = GbcPalette(ObjectPalette(PaletteNumber, 3))
                    ' Sprite tiles always come from &H8000 with unsigned numbers, whatever bit 16
                    ' of RAM(65344) chose for the background.
                    memptr = &H8000 + tileptr
                    If (RAM(tilemap + 3)(0) And &H40) Then
                        memptr = memptr + (SpriteLastRow * 2) - ((curline - ScreenY) * 2)
                    Else
                        memptr = memptr + ((curline - ScreenY) * 2)
                    End If
                    If SpriteFlipX Then
                        MoveValue1 = MirrorBuffer(RAM(memptr + 1)(TileBank))
                        MoveValue2 = MirrorBuffer(RAM(memptr)(TileBank))
                    Else
                        MoveValue1 = RAM(memptr + 1)(TileBank)
                        MoveValue2 = RAM(memptr)(TileBank)
                    End If

                    'Check transparency-based draw method
                    If TCol = 0 Then
                        'Don't check transparency
                        If ScreenX < 153 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -7 And ScreenX < 154 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -6 And ScreenX < 155 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -5 And ScreenX < 156 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -4 And ScreenX < 157 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -3 And ScreenX < 158 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -2 And ScreenX < 159 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -1 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    Else
                        'Check transparency
                        If ScreenX < 153 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 7) = TileColor0((ScreenX + 7) \ 8) Then vram(curline, ScreenX + 7) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -7 And ScreenX < 154 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 6) = TileColor0((ScreenX + 6) \ 8) Then vram(curline, ScreenX + 6) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -6 And ScreenX < 155 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 5) = TileColor0((ScreenX + 5) \ 8) Then vram(curline, ScreenX + 5) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -5 And ScreenX < 156 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 4) = TileColor0((ScreenX + 4) \ 8) Then vram(curline, ScreenX + 4) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -4 And ScreenX < 157 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 3) = TileColor0((ScreenX + 3) \ 8) Then vram(curline, ScreenX + 3) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -3 And ScreenX < 158 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 2) = TileColor0((ScreenX + 2) \ 8) Then vram(curline, ScreenX + 2) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -2 And ScreenX < 159 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX + 1) = TileColor0((ScreenX + 1) \ 8) Then vram(curline, ScreenX + 1) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                        MoveValue1 = MoveValue1 \ 2
                        MoveValue2 = MoveValue2 \ 2
                        If ScreenX > -1 Then If colidx(MoveValue1 And 1, MoveValue2 And 1) Then If vram(curline, ScreenX) = TileColor0(ScreenX \ 8) Then vram(curline, ScreenX) = ccid(MoveValue1 And 1, MoveValue2 And 1)
                    End If

                End If
                tilemap -= 4
            Loop While tilemap >= &HFE00
        End If
    End Sub

    ''' <summary>
    ''' Unpacks a palette byte into colid2 palette number target. Bits 0 to 1 of col give the shade
    ''' for pixel value 0, bits 2 to 3 for value 1, bits 4 to 5 for value 2 and bits 6 to 7 for
    ''' value 3. initColors fills colid so only whether each index is zero matters, which lets
    ''' masked values such as col And 8 serve as indices. Example: col = &amp;HE4 maps value 0 to
    ''' ToRgb15(31, 31, 31), 1 to shade 21, 2 to shade 10 and 3 to 0.
    ''' </summary>
    Sub setGBPal(ByRef col As Byte, ByRef target As Integer)
        Dim j, i As Integer
        colid2(target, 0, 0) = colid(col And 2, col And 1)
        j = 1
        ' The loops fill indices 1, 2, 4 and so on up to 128, while the renderers read only 0 and
        ' 1.
        Do
            colid2(target, 0, j) = colid(col And 8, col And 4)
            j *= 2
        Loop While j <= 128
        i = 1
        Do
            colid2(target, i, 0) = colid(col And 32, col And 16)
            i *= 2
        Loop While i <= 128
        i = 1
        Do
            j = 1
            Do
                colid2(target, i, j) = colid(col And 128, col And 64)
                j *= 2
            Loop While j <= 128
            i *= 2
        Loop While i <= 128
    End Sub

    Sub initColors()
        Dim i As Integer

        'GbcPalette
        For Index = 0 To 65535 - 32768
            ' Swaps the five-bit fields at bits 0 to 4 and 10 to 14 and keeps bits 5 to 9.
            ' Example: 31 becomes 31744 and 31744 becomes 31. The loop fills indices 0 to 32767
            ' only.
            GbcPalette(Index) = ((Index And 31744) \ (32 * 32)) + (Index And 992) + ((Index And 31) * (32 * 32))
        Next

        ' initMirroredTiles runs here, so MirrorBuffer is ready whenever initColors has run.
        initMirroredTiles()
        Dim j As Integer
        ' colid maps a (high, low) index pair to one of four shades. The pair (0, 0) gives 31, 31,
        ' 31, a zero first index with a nonzero second gives 21, a nonzero first with a zero
        ' second gives 10, and both nonzero give 0. Indices run to 128, so masked bits up to col
        ' And 128 can be used directly.
        If TurboGbc Then
            colid(0, 0) = ToRgb15(31, 31, 31)
            For j = 1 To 128
                colid(0, j) = ToRgb15(21, 21, 21)
            Next j
            For i = 1 To 128
                colid(i, 0) = ToRgb15(10, 10, 10)
            Next i
            For i = 1 To 128
                For j = 1 To 128
                    colid(i, j) = ToRgb15(0, 0, 0)
                Next j
            Next i
        Else 'System colors
            colid(0, 0) = ToRgb15(31, 31, 31)
            For j = 1 To 128
                colid(0, j) = ToRgb15(21, 21, 21)
            Next j
            For i = 1 To 128
                colid(i, 0) = ToRgb15(10, 10, 10)
            Next i
            For i = 1 To 128
                For j = 1 To 128
                    colid(i, j) = ToRgb15(0, 0, 0)
                Next j
            Next i
        End If

        ' colidx turns a bit pair into a pixel value from 0 to 3. The sprite code uses it only as
        ' a test, where what matters is that (0, 0) alone yields 0.
        colidx(0, 0) = 0
        For j = 1 To 128
            colidx(0, j) = 2
        Next j
        For i = 1 To 128
            colidx(i, 0) = 1
        Next i
        For i = 1 To 128
            For j = 1 To 128
                colidx(i, j) = 3
            Next j
        Next i

        ' Palette 0 serves the background, and palettes 1 and 2 serve sprites through spat. All
        ' three start with the same shades: pixel values 0, 1, 2 and 3 map to colid (0, 0), (0,
        ' 1), (1, 0) and (1, 1), and setGBPal can later replace any one of them.
        colid2(0, 0, 0) = colid(0, 0)
        For j = 1 To 128
            colid2(0, 0, j) = colid(0, 1)
        Next j
        For i = 1 To 128
            colid2(0, i, 0) = colid(1, 0)
        Next i
        For i = 1 To 128
            For j = 1 To 128
                colid2(0, i, j) = colid(1, 1)
            Next j
        Next i

        colid2(1, 0, 0) = colid(0, 0)
        For j = 1 To 128
            colid2(1, 0, j) = colid(0, 1)
        Next j
        For i = 1 To 128
            colid2(1, i, 0) = colid(1, 0)
        Next i
        For i = 1 To 128
            For j = 1 To 128
                colid2(1, i, j) = colid(1, 1)
            Next j
        Next i

        colid2(2, 0, 0) = colid(0, 0)
        For j = 1 To 128
            colid2(2, 0, j) = colid(0, 1)
        Next j
        For i = 1 To 128
            colid2(2, i, 0) = colid(1, 0)
        Next i
        For i = 1 To 128
            For j = 1 To 128
                colid2(2, i, j) = colid(1, 1)
            Next j
        Next i

    End Sub

    Sub initMirroredTiles()
        For Index = 0 To 255
            ' Reverses the bit order, so bit 7 moves to bit 0, bit 0 moves to bit 7, and so on.
            ' Example: &HC0 becomes 3, and 1 becomes &H80.
            MirrorBuffer(Index) = ((Index And &H80) \ (&H80) + (Index And &H40) \ &H20 + (Index And &H20) \ 8 + (Index And &H10) \ 2 + (Index And 8) * 2 + (Index And 4) * 8 + (Index And 2) * 32 + (Index And 1) * 128)
        Next
    End Sub

    ''' <summary>
    ''' Packs three five-bit channels as Red * 1024 + Green * 32 + Blue. Example: ToRgb15(21, 21,
    ''' 21) = 21504 + 672 + 21 = 22197. Channels above 31 spill into the next field, and a red of 32
    ''' or more exceeds the Short range, so CShort throws.
    ''' </summary>
    Function ToRgb15(ByRef Red As Byte, ByRef Green As Byte, ByRef Blue As Byte) As Short
        ToRgb15 = CShort(Red * (32 * 32) + (Green * 32) + Blue)
    End Function

    ''' <summary>
    ''' Tries "title - 0.bmp", then "title - 1.bmp" and so on in the startup folder until fileexist
    ''' reports a free name, then writes BitmapHeader followed by the pixels. t starts at 0 on every
    ''' call, so earlier shots are found and stepped over again each time. File number 1 is used, so
    ''' it must not already be open.
    ''' </summary>
    Sub ScreenShot()
        Dim fn As String
        Dim t As Integer
        Dim shot(159, 143) As Short
Fname:
        Dim fx, fy As Integer
        ' What a file name cannot hold is removed from the title, so it can neither split the
        ' path nor fail the save.
        fn = Application.StartupPath & "\" & String.Join("", rominfo.Title.Split("\/:*?""<>|".ToCharArray())) & " - " & t & ".bmp"
        If Not fileexist(fn) Then
            FileOpen(1, fn, OpenMode.Binary)
            FilePut(1, BitmapHeader)
            ' vram is stored as (y, x), and shot swaps the indices to (x, y) before the array is
            ' written.
            For fx = 0 To 160 - 1
                For fy = 0 To 144 - 1
                    shot(fx, fy) = vram(fy, fx)
                Next
            Next
            FilePut(1, shot)
            FileClose(1)
        Else
            t += 1
            GoTo Fname
        End If
    End Sub

    ''' <summary>
    ''' A file of length zero is reported as absent. On Error Resume Next keeps an error from
    ''' FileLen, such as for a missing path, from leaving this function.
    ''' </summary>
    Function fileexist(ByRef file As String) As Boolean
        On Error Resume Next
        If FileLen(file) = 0 Then
            fileexist = False
            Exit Function
        End If
        fileexist = True
    End Function
End Module
