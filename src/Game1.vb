' Sets up an 800x480 window and loads every texture, sound and font into shared ResursGame fields.
' It then turns mouse input into changes of the shared LogicGame.Scene number and related flags.
' Update reads the mouse each frame and dispatches on Scene, while Draw opens a sprite batch and
' lets LogicGame.Scenes render whatever that number selects. LoadContent must run before the first
' Update or Draw, since both use the sprite batch, the motor sound instance and the arrays it
' fills. LogicGame.Dn is the shared latch that makes a press act only on the frame it begins.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input


Public Class Game1
	Inherits Game
	Public WithEvents graphics As GraphicsDeviceManager


	Public Sub New()
		graphics = New GraphicsDeviceManager(Me)
		Content.RootDirectory = "Content"

		Me.graphics.PreferredBackBufferWidth = 800
		Me.graphics.PreferredBackBufferHeight = 480
		' With the fixed time step off, each tick's elapsed time varies, and Update stores it in
		' fps as milliseconds.
		Me.IsFixedTimeStep = False
		Me.IsMouseVisible = True
		Me.Window.Title = "Combat a lot"
	End Sub

	Protected Overrides Sub Initialize()
		MyBase.Initialize()
	End Sub

	Protected Overrides Sub LoadContent()
		'Tut zagruzka kartinok
		LogicGame.spriteBatch = New SpriteBatch(GraphicsDevice)
		ResursGame.PoleT = Content.Load (Of Texture2D)("pole")
		ResursGame.PanelT = Content.Load (Of Texture2D)("panel")
		ResursGame.AllT = Content.Load (Of Texture2D)("all")
		ResursGame.MenuT = Content.Load (Of Texture2D)("menu")
		ResursGame.WinT = Content.Load (Of Texture2D)("win")
		ResursGame.HelpT = Content.Load (Of Texture2D)("help")
		ResursGame.DlT = Content.Load (Of Texture2D)("dl")

		' Zagruska zvukov
		ResursGame.EndS = Content.Load (Of SoundEffect)("end")
		ResursGame.ArmorS = Content.Load (Of SoundEffect)("armor")
		ResursGame.ShotS = Content.Load (Of SoundEffect)("shot")
		ResursGame.ShotmS = Content.Load (Of SoundEffect)("shotm")
		ResursGame.BonusS = Content.Load (Of SoundEffect)("bonus")
		ResursGame.BahS = Content.Load (Of SoundEffect)("bah")
		ResursGame.upS = Content.Load (Of SoundEffect)("up")
		ResursGame.TankS = Content.Load (Of SoundEffect)("tank")
		' A single looping instance is made from TankS, so the scene changes below can start and
		' stop the engine sound rather than replay it.
		ResursGame.MotorT = ResursGame.TankS.CreateInstance()
		ResursGame.MotorT.IsLooped = true

		' Zagruzka Shriftov
		ResursGame.sFs = Content.Load (Of SpriteFont)("SF1")

		'Tut defoltnoe zapolnienie masivov
		For i As Integer = 0 To 8
			LogicGame.Am(i) = New AmmoC()
			LogicGame.Am(i).vN = 0
			LogicGame.Bah(i) = New BahC()
			LogicGame.Bah(i).EffectPause = 0
		Next

		LogicGame.LoadGame()
	End Sub

	Protected Overrides Sub UnloadContent()
	End Sub


	Protected Overrides Sub Update(ByVal gameTime As GameTime)
		' fps is the frame's duration, not a rate: about 16.7 at sixty frames a second.
		LogicGame.fps = CSng(gameTime.ElapsedGameTime.TotalMilliseconds)
		LogicGame.t1.X = Mouse.GetState().X
		LogicGame.t1.Y = Mouse.GetState().Y

		' The left button is checked first, so with both buttons down the right one is ignored.
		' Hit tests use strict bounds, so a click exactly on an edge, such as X = 627 here,
		' misses.
		If Mouse.GetState().LeftButton = ButtonState.Pressed Then
			Select Case LogicGame.Scene
				Case 1
				Case 3
					' Dn stays True from the click that set it until a frame with neither button
					' pressed, so holding the button does not repeat the action.
					If LogicGame.Dn Then
						' nothing to do
					Else
						If LogicGame.t1.X > 627 And LogicGame.t1.X < 778 AndAlso LogicGame.t1.Y > 221 And LogicGame.t1.Y < 372 Then
							LogicGame.Dn = True
							LogicGame.Scene = 5
						End If
						If LogicGame.t1.X > 500 And LogicGame.t1.X < 628 AndAlso LogicGame.t1.Y > 331 And LogicGame.t1.Y < 459 Then
							LogicGame.Dn = True
							LevelsGame.LT = 0
							LevelsGame.Levels()
							LogicGame.Scene = 21
						End If
						' Not binds tighter than And, so this reads (Not Mag) And (L(0, 0) > 11).
						' Setting Mag keeps the branch from firing again while Mag stays True.
						If Not ResursGame.Mag And LevelsGame.L(0, 0) > 11 AndAlso LogicGame.t1.X > 426 And LogicGame.t1.X < 616 AndAlso LogicGame.t1.Y > 127 And LogicGame.t1.Y < 307 Then
							LogicGame.Dn = True
							ResursGame.Mag = True
							LogicGame.OpenURLFull()
						End If
						If LogicGame.t1.X < 109 AndAlso LogicGame.t1.Y > 368 Then
							LogicGame.Dn = True
							LogicGame.OpenURL()
						End If
					End If
				Case 5
					If LogicGame.Dn Then
						' nothing to do
					ElseIf LogicGame.t1.X > 0 And LogicGame.t1.X < 30 AndAlso LogicGame.t1.Y > 0 And LogicGame.t1.Y < 21 Then
						LogicGame.Scene = 3
						LogicGame.Dn = True
					End If
				Case 9
					' Field cells are 60 pixels square, so a click at (130, 250) gives ix 2 and iy
					' 4. The 800-pixel width can give ix 12 or 13, which the range check drops.
					Dim ix As Integer = CInt(LogicGame.t1.X) \ 60
					Dim iy As Integer = CInt(LogicGame.t1.Y) \ 60
					If ix >= 0 And ix <= 11 Then
						If iy >= 0 And iy <= 7 Then
							If (Not LogicGame.Dn) And (Not LogicGame.StartGame) Then
								' Only cells whose layers 1, 3 and 5 are zero take a value in
								' layer 4. An existing value steps up by one, an empty cell gets
								' bN (at least 1), and anything above 5 wraps to 0, so repeated
								' clicks cycle 1, 2, 3, 4, 5, 0. bN follows the last value, so the
								' next empty cell copies it.
								If PoleGame.P(ix, iy, 1) = 0 And PoleGame.P(ix, iy, 3) = 0 And PoleGame.P(ix, iy, 5) = 0 Then
									If PoleGame.P(ix, iy, 4) > 0 Then
										PoleGame.P(ix, iy, 4) += 1
										LogicGame.bN = PoleGame.P(ix, iy, 4)
									Else
										If LogicGame.bN < 1 Then
											LogicGame.bN = 1
										End If
										PoleGame.P(ix, iy, 4) = LogicGame.bN
									End If
									If PoleGame.P(ix, iy, 4) > 5 Then
										PoleGame.P(ix, iy, 4) = 0
										LogicGame.bN = 0
									End If
									LogicGame.Dn = True
								End If

								' The tank's own cell is cleared in layer 4 even if the step above
								' just set it.
								If ix = LogicGame.Tank.tX And iy = LogicGame.Tank.tY Then
									PoleGame.P(ix, iy, 4) = 0
								End If
							ElseIf Not LogicGame.Dn And LogicGame.StopGame = False Then
								PoleGame.aT = 180
							End If
						End If
					End If

				Case 12
					If LogicGame.Dn Then
						' nothing to do
					Else
						' Resumes play by clearing StopGame and restarting the motor loop,
						' matching the right-click resume below.
						If LogicGame.t1.X > 533 And LogicGame.t1.X < 684 AndAlso LogicGame.t1.Y > 233 And LogicGame.t1.Y < 383 Then
							LogicGame.Scene = 9
							LogicGame.StopGame = False
							LogicGame.Dn = True
							ResursGame.MotorT.Play()
						End If

						' The new-game region is the same in scenes 12, 15 and 18, and each time
						' Levels is called before Vostanovit.
						If LogicGame.t1.X > 500 And LogicGame.t1.X < 628 AndAlso LogicGame.t1.Y > 93 And LogicGame.t1.Y < 221 Then
							' Novaja igra
							LogicGame.Scene = 9
							LogicGame.StopGame = True
							LogicGame.StartGame = False
							LevelsGame.Levels()
							LogicGame.Vostanovit()
							LogicGame.Dn = True
						End If


						If LogicGame.t1.X > 412 And LogicGame.t1.X < 513 AndAlso LogicGame.t1.Y > 209 And LogicGame.t1.Y < 310 Then

							' VIHOD IZ IGRI

							LogicGame.Scene = 5
							LogicGame.Dn = True
						End If
					End If
				Case 15
					If LogicGame.Dn Then
						' nothing to do
					Else

						If LogicGame.t1.X > 500 And LogicGame.t1.X < 628 AndAlso LogicGame.t1.Y > 93 And LogicGame.t1.Y < 221 Then
							' Novaja igra
							LogicGame.Scene = 9
							LogicGame.StopGame = True
							LogicGame.StartGame = False
							LevelsGame.Levels()
							LogicGame.Vostanovit()
							LogicGame.Dn = True
						End If


						If LogicGame.t1.X > 412 And LogicGame.t1.X < 513 AndAlso LogicGame.t1.Y > 209 And LogicGame.t1.Y < 310 Then

							' VIHOD IZ IGRI

							LogicGame.Scene = 5
							LogicGame.Dn = True
						End If
					End If
				Case 18
					If LogicGame.Dn Then
						' nothing to do
					Else
						If LogicGame.t1.X > 533 And LogicGame.t1.X < 684 AndAlso LogicGame.t1.Y > 233 And LogicGame.t1.Y < 383 Then

							' Sleduushij uroven
							If LevelsGame.LT < 24 Then
								LevelsGame.LT += 1

								LevelsGame.Levels()

								LogicGame.Scene = 9
								LogicGame.Dn = True
							Else
								LogicGame.Scene = 5
								LogicGame.Dn = True
							End If

						End If

						If LogicGame.t1.X > 500 And LogicGame.t1.X < 628 AndAlso LogicGame.t1.Y > 93 And LogicGame.t1.Y < 221 Then
							' Novaja igra
							LogicGame.Scene = 9
							LogicGame.StopGame = True
							LogicGame.StartGame = False
							LevelsGame.Levels()
							LogicGame.Vostanovit()
							LogicGame.Dn = True
						End If


						If LogicGame.t1.X > 412 And LogicGame.t1.X < 513 AndAlso LogicGame.t1.Y > 209 And LogicGame.t1.Y < 310 Then

							' VIHOD IZ IGRI

							LogicGame.Scene = 5
							LogicGame.Dn = True
						End If
					End If
				' These scenes ignore left clicks and leave Dn unset.
				Case 2
				Case 4
				Case 6
				Case 7
				Case 8
				Case 10
				Case 11
				Case 13
				Case 14
				Case 16
				Case 17
				Case 19
				Case 20
				Case 21
				Case Else
			End Select
		ElseIf Mouse.GetState().RightButton = ButtonState.Pressed Then
			' Right clicks also act only while Dn is clear. In scene 9 before the start they
			' return to scene 5. Afterwards they set StopGame, switch to 12 and stop the motor,
			' the reverse of scene 12's resume.
			If Not LogicGame.Dn Then
				Select Case LogicGame.Scene
					Case 3

					Case 5
						LogicGame.Scene = 3
						LogicGame.Dn = True
					Case 9
						If Not LogicGame.StartGame Then
							LogicGame.Scene = 5
							LogicGame.Dn = True
						Else
							LogicGame.StopGame = True
							LogicGame.Scene = 12
							ResursGame.MotorT.Stop()
							LogicGame.Dn = True
						End If
					Case 12
						LogicGame.Scene = 9
						LogicGame.StopGame = False
						ResursGame.MotorT.Play()
						LogicGame.Dn = True
					Case 15
						LogicGame.Scene = 5
						LogicGame.Dn = True
					Case 18
						LogicGame.Scene = 5
						LogicGame.Dn = True
					Case 21
						LogicGame.Scene = 3
						LogicGame.Dn = True
				End Select
			End If
		Else
			' Only a frame with neither button down clears the latch, which re-arms both buttons.
			LogicGame.Dn = False
		End If

		MyBase.Update(gameTime)
	End Sub


	Protected Overrides Sub Draw(ByVal gameTime As GameTime)
		' LogicGame.Scenes draws between this Begin and End, with the batch's default settings.
		LogicGame.spriteBatch.Begin()

		LogicGame.Scenes()

		LogicGame.spriteBatch.End()

		MyBase.Draw(gameTime)
	End Sub
End Class
