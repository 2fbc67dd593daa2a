Imports System.Text
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
	Partial Public Class Generator
		Inherits System.Windows.Forms.Form

		Private Sub BuildInterruptSourceCode(ByVal eInt0 As StringBuilder, ByVal gInitCheck As StringBuilder, ByVal mInit As StringBuilder, ByVal oTimer As StringBuilder, ByVal vIntClear As StringBuilder)
			' These hold the IE, IP, TMOD and TCON values. Each starts at zero and only gains bits
			' through Or, so the order in which sources are added does not change the result. The
			' one exception is the TMOD assignment for timer 0.
			Dim myInitHead As Integer = 0
			Dim myInitIP As Integer = 0
			Dim myInitTMod As Integer = 0
			Dim myInitTCon As Integer = 0

			' The IP line is emitted only when at least one priority box is checked, so a zero IP
			' is never written.
			Dim hasPriority As Boolean = cbEXT0Prio.Checked OrElse cbEXT1Prio.Checked OrElse _
			   cbSERPrio.Checked OrElse cbTimer0Prio.Checked OrElse cbTimer1Prio.Checked

			'IP
			If cbEXT0Prio.Checked Then myInitIP = myInitIP Or &H1
			' Bits follow the 8051 IP layout: PX0 bit 0, PT0 bit 1, PX1 bit 2, PT1 bit 3, PS bit
			' 4. For example, EXT0 plus Timer1 gives &H01 Or &H08 = &H09.
			If cbEXT1Prio.Checked Then myInitIP = myInitIP Or &H4
			If cbSERPrio.Checked Then myInitIP = myInitIP Or &H10
			If cbTimer0Prio.Checked Then myInitIP = myInitIP Or &H2
			If cbTimer1Prio.Checked Then myInitIP = myInitIP Or &H8

			' A configured timer counts as an interrupt source even when its radio button is off,
			' because the timer blocks below always set its IE bit. This list must match every
			' place that ORs into myInitHead. Otherwise the IE write is skipped while bits were
			' collected.
			Dim hasIrq As Boolean = RadioEnableExt0IRQ.Checked OrElse RadioEnableExt1IRQ.Checked OrElse _
			   RadioEnableSerialIRQ.Checked OrElse RadioEnableTimer0IRQ.Checked OrElse _
			   Not UpdateTimer.RadioNotUsed.Checked OrElse RadioEnableTimer1IRQ.Checked OrElse _
			   Not PollTimer.RadioNotUsed.Checked

			' These are only assigned inside their timer blocks and stay False when that timer is
			' unused.
			Dim mytimer0_16Bit As Boolean, myTimer0IsTimer As Boolean
			Dim mytimer1_16Bit As Boolean, myTimer1IsTimer As Boolean

			' &H81 is EA (bit 7) plus EX0. Every source sets EA, so any enabled source yields at
			' least &H80. For example, EXT0 plus serial gives &H81 Or &H90 = &H91.
			If RadioEnableExt0IRQ.Checked Then
				myInitHead = myInitHead Or &H81
				eInt0.AppendLine()
				eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67026)))
				eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67044), StringTable.StringTable.TwDuQa6R2s(67054)))
				gInitCheck.AppendLine()
				gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67098)))
				gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleExternalInterrupt0))
				gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67144)))
			End If

			' The plain Timer 0 vector and handler are emitted only when UpdateTimer is unused.
			' Otherwise the Timer 0 block below emits its own vector and handler for the same
			' source.
			If RadioEnableTimer0IRQ.Checked AndAlso UpdateTimer.RadioNotUsed.Checked Then
				myInitHead = myInitHead Or &H82
				eInt0.AppendLine()
				eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67156)))
				eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67174), StringTable.StringTable.TwDuQa6R2s(67184)))
				gInitCheck.AppendLine()
				gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67222)))
				gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer0Interrupt))
				gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67262)))
			End If

			'Timer 0
			If Not UpdateTimer.RadioNotUsed.Checked OrElse Not PollTimer.RadioNotUsed.Checked Then
				If Not UpdateTimer.RadioNotUsed.Checked Then
					' This is a plain assignment, not an Or, because UpdateTimer owns the low
					' nibble of TMOD. It must run before the timer 1 Or further down, or the timer
					' 1 bits would be overwritten.
					myInitTMod = UpdateTimer.TMOD
					' &H10 is TR0 in TCON, so the generated start-up code starts timer 0.
					myInitTCon = myInitTCon Or &H10
					' This is the same IE value as the plain Timer 0 case, EA plus ET0. Both
					' branches cannot run together, and ORing the value twice would not change it
					' anyway.
					myInitHead = myInitHead Or &H82
					' The extended handling applies only in timer mode with the mode 1 radio
					' selected and at least one extra byte nonzero. With both extra bytes zero,
					' the timer falls back to the plain reload path.
					mytimer0_16Bit = UpdateTimer.RadioTimer.Checked AndAlso UpdateTimer.TimerMode1_32BitRadioButton.Checked AndAlso (UpdateTimer._mediumByte <> 0 OrElse UpdateTimer._highestByte <> 0)
					myTimer0IsTimer = UpdateTimer.RadioTimer.Checked

					oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67274), StringTable.StringTable.TwDuQa6R2s(67294), StringTable.StringTable.TwDuQa6R2s(67304) & FormatDataValue(UpdateTimer.LoByte)))
					oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67310), StringTable.StringTable.TwDuQa6R2s(67330), StringTable.StringTable.TwDuQa6R2s(67340) & FormatDataValue(UpdateTimer.HighByte)))
					If mytimer0_16Bit Then
						' When _highestByte is nonzero, both extra bytes get rows. When only
						' _mediumByte is nonzero, just one row is written.
						If UpdateTimer._highestByte <> 0 Then
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67346), StringTable.StringTable.TwDuQa6R2s(67376), StringTable.StringTable.TwDuQa6R2s(67386) & FormatDataValue(UpdateTimer._highestByte)))
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67392), StringTable.StringTable.TwDuQa6R2s(67422), StringTable.StringTable.TwDuQa6R2s(67432) & FormatDataValue(UpdateTimer._mediumByte)))
						ElseIf UpdateTimer._mediumByte <> 0 Then
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67438), StringTable.StringTable.TwDuQa6R2s(67468), StringTable.StringTable.TwDuQa6R2s(67478) & FormatDataValue(UpdateTimer._mediumByte)))
						End If
					End If

					' The vIntClear rows follow the same split: one row always, plus another only
					' when _highestByte is nonzero.
					If mytimer0_16Bit Then
						If UpdateTimer._highestByte <> 0 Then
							vIntClear.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67484), StringTable.StringTable.TwDuQa6R2s(67504), StringTable.StringTable.TwDuQa6R2s(67516)))
						End If
						vIntClear.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(67526), StringTable.StringTable.TwDuQa6R2s(67546), StringTable.StringTable.TwDuQa6R2s(67558)))
					End If

					eInt0.AppendLine()
					eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67568)))
					eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67586), StringTable.StringTable.TwDuQa6R2s(67596)))
					gInitCheck.AppendLine()
					gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67634)))
					If myTimer0IsTimer Then
						If mytimer0_16Bit Then
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67674), StringTable.StringTable.TwDuQa6R2s(67686)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67692), StringTable.StringTable.TwDuQa6R2s(67704)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67714), StringTable.StringTable.TwDuQa6R2s(67724), StringTable.StringTable.TwDuQa6R2s(67730)))
							' If LoByte + 3 exceeds 255 it no longer fits in a byte, so a
							' two-instruction sequence replaces the single one. For example,
							' LoByte 254 gives 257, which takes the first branch, while 252 gives
							' 255, which takes the second.
							Dim myAdr As Integer = UpdateTimer.LoByte + 3
							If myAdr > 255 Then
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67740), StringTable.StringTable.TwDuQa6R2s(67750), StringTable.StringTable.TwDuQa6R2s(67756)))
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67766), StringTable.StringTable.TwDuQa6R2s(67776)))
							Else
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67786), StringTable.StringTable.TwDuQa6R2s(67796), StringTable.StringTable.TwDuQa6R2s(67802)))
							End If
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67834), StringTable.StringTable.TwDuQa6R2s(67844), StringTable.StringTable.TwDuQa6R2s(67854)))
						End If

						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67860), StringTable.StringTable.TwDuQa6R2s(67870), StringTable.StringTable.TwDuQa6R2s(67880)))

						' In timer mode, the extended path emits the extra-byte steps, while the
						' non-extended path emits a single instruction in their place.
						If mytimer0_16Bit Then
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67902), StringTable.StringTable.TwDuQa6R2s(67912)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67938), StringTable.StringTable.TwDuQa6R2s(67948)))
							gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(67958)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(67986), StringTable.StringTable.TwDuQa6R2s(67998), StringTable.StringTable.TwDuQa6R2s(68018)))
							If UpdateTimer._highestByte <> 0 Then
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68058), StringTable.StringTable.TwDuQa6R2s(68070), StringTable.StringTable.TwDuQa6R2s(68090)))
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68130), StringTable.StringTable.TwDuQa6R2s(68140), StringTable.StringTable.TwDuQa6R2s(68160)))
							End If
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68192), StringTable.StringTable.TwDuQa6R2s(68202), StringTable.StringTable.TwDuQa6R2s(68222)))
						Else
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68254), StringTable.StringTable.TwDuQa6R2s(68264), StringTable.StringTable.TwDuQa6R2s(68274)))
						End If
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer0Interrupt))
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(68296)))
					End If

					If mytimer0_16Bit Then
						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68338), StringTable.StringTable.TwDuQa6R2s(68348)))
						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68358), StringTable.StringTable.TwDuQa6R2s(68368)))
					End If

					If Not myTimer0IsTimer Then
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer0Interrupt))
						gInitCheck.AppendLine()
					End If

					' The handler's closing line is emitted in every mode, after all the optional
					' parts above.
					gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68374)))
					If mytimer0_16Bit Then
						If UpdateTimer._highestByte <> 0 Then
							mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68386), StringTable.StringTable.TwDuQa6R2s(68396), StringTable.StringTable.TwDuQa6R2s(68416)))
						End If
						mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68448), StringTable.StringTable.TwDuQa6R2s(68458), StringTable.StringTable.TwDuQa6R2s(68478)))
					End If
					' These two lines are appended to mInit before the TMOD, TCON and IE writes,
					' so they come first in the generated initialisation.
					mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68510), StringTable.StringTable.TwDuQa6R2s(68520), StringTable.StringTable.TwDuQa6R2s(68530)))
					mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68552), StringTable.StringTable.TwDuQa6R2s(68562), StringTable.StringTable.TwDuQa6R2s(68572)))
				End If
			End If

			If RadioEnableExt1IRQ.Checked Then
				myInitHead = myInitHead Or &H84
				eInt0.AppendLine()
				eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(68594)))
				eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68612), StringTable.StringTable.TwDuQa6R2s(68622)))
				gInitCheck.AppendLine()
				gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(68666)))
				gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleExternalInterrupt1))
				gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(68712)))
			End If

			'Timer 1
			If Not UpdateTimer.RadioNotUsed.Checked OrElse Not PollTimer.RadioNotUsed.Checked Then
				If Not PollTimer.RadioNotUsed.Checked Then
					' Timer 1's mode goes into the high nibble of TMOD. For example,
					' UpdateTimer.TMOD 1 and PollTimer.TMOD 2 give &H21.
					myInitTMod = myInitTMod Or (PollTimer.TMOD << 4)
					' &H88 is EA plus ET1.
					myInitHead = myInitHead Or &H88
					' &H40 is TR1 in TCON, so the generated start-up code starts timer 1.
					myInitTCon = myInitTCon Or &H40
					' This uses the same rule as timer 0: timer mode, the mode 1 radio selected,
					' and at least one extra byte nonzero.
					mytimer1_16Bit = PollTimer.RadioTimer.Checked AndAlso PollTimer.TimerMode1_32BitRadioButton.Checked AndAlso (PollTimer._mediumByte <> 0 OrElse PollTimer._highestByte <> 0)
					myTimer1IsTimer = PollTimer.RadioTimer.Checked

					oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68724), StringTable.StringTable.TwDuQa6R2s(68744), StringTable.StringTable.TwDuQa6R2s(68754) & FormatDataValue(PollTimer.LoByte)))
					oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68760), StringTable.StringTable.TwDuQa6R2s(68780), StringTable.StringTable.TwDuQa6R2s(68790) & FormatDataValue(PollTimer.HighByte)))
					If mytimer1_16Bit Then
						' Unlike timer 0, the extra vIntClear row is written here together with
						' the two oTimer rows.
						If PollTimer._highestByte <> 0 Then
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68796), StringTable.StringTable.TwDuQa6R2s(68826), StringTable.StringTable.TwDuQa6R2s(68836) & FormatDataValue(PollTimer._highestByte)))
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68842), StringTable.StringTable.TwDuQa6R2s(68872), StringTable.StringTable.TwDuQa6R2s(68882) & FormatDataValue(PollTimer._mediumByte)))
							vIntClear.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68888), StringTable.StringTable.TwDuQa6R2s(68908), StringTable.StringTable.TwDuQa6R2s(68920)))
						ElseIf PollTimer._mediumByte <> 0 Then
							oTimer.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68930), StringTable.StringTable.TwDuQa6R2s(68960), StringTable.StringTable.TwDuQa6R2s(68970) & FormatDataValue(PollTimer._mediumByte)))
						End If
						vIntClear.AppendLine(FormatTableRow(StringTable.StringTable.TwDuQa6R2s(68976), StringTable.StringTable.TwDuQa6R2s(68996), StringTable.StringTable.TwDuQa6R2s(69008)))
					End If

					eInt0.AppendLine()
					eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(69018)))
					eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69036), StringTable.StringTable.TwDuQa6R2s(69046)))
					gInitCheck.AppendLine()
					gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(69084)))

					If myTimer1IsTimer Then
						If mytimer1_16Bit Then
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69124), StringTable.StringTable.TwDuQa6R2s(69136)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69142), StringTable.StringTable.TwDuQa6R2s(69154)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69164), StringTable.StringTable.TwDuQa6R2s(69174), StringTable.StringTable.TwDuQa6R2s(69180)))
							' This uses the same byte-overflow test as timer 0. A LoByte above 252
							' selects the two-instruction form.
							Dim myAdr As Integer = PollTimer.LoByte + 3
							If myAdr > 255 Then
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69190), StringTable.StringTable.TwDuQa6R2s(69200), StringTable.StringTable.TwDuQa6R2s(69206)))
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69216), StringTable.StringTable.TwDuQa6R2s(69226)))
							Else
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69236), StringTable.StringTable.TwDuQa6R2s(69246), StringTable.StringTable.TwDuQa6R2s(69252)))
							End If
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69284), StringTable.StringTable.TwDuQa6R2s(69294), StringTable.StringTable.TwDuQa6R2s(69304)))
						End If

						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69310), StringTable.StringTable.TwDuQa6R2s(69320), StringTable.StringTable.TwDuQa6R2s(69330)))

						If mytimer1_16Bit Then
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69352), StringTable.StringTable.TwDuQa6R2s(69362)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69388), StringTable.StringTable.TwDuQa6R2s(69398)))
							gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(69408)))
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69436), StringTable.StringTable.TwDuQa6R2s(69448), StringTable.StringTable.TwDuQa6R2s(69468)))
							If PollTimer._highestByte <> 0 Then
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69508), StringTable.StringTable.TwDuQa6R2s(69520), StringTable.StringTable.TwDuQa6R2s(69540)))
								gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69580), StringTable.StringTable.TwDuQa6R2s(69590), StringTable.StringTable.TwDuQa6R2s(69610)))
							End If
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69642), StringTable.StringTable.TwDuQa6R2s(69652), StringTable.StringTable.TwDuQa6R2s(69672)))
						Else
							gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69704), StringTable.StringTable.TwDuQa6R2s(69714), StringTable.StringTable.TwDuQa6R2s(69724)))
						End If
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer1Interrupt))
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(69746)))
					End If

					If mytimer1_16Bit Then
						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69788), StringTable.StringTable.TwDuQa6R2s(69798)))
						gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69808), StringTable.StringTable.TwDuQa6R2s(69818)))
					End If

					If Not myTimer1IsTimer Then
						gInitCheck.AppendLine()
						gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer1Interrupt))
						gInitCheck.AppendLine()
					End If

					gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69824)))
					If mytimer1_16Bit Then
						If PollTimer._highestByte <> 0 Then
							mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69836), StringTable.StringTable.TwDuQa6R2s(69846), StringTable.StringTable.TwDuQa6R2s(69866)))
						End If
						mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69898), StringTable.StringTable.TwDuQa6R2s(69908), StringTable.StringTable.TwDuQa6R2s(69928)))
					End If
					mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(69960), StringTable.StringTable.TwDuQa6R2s(69970), StringTable.StringTable.TwDuQa6R2s(69980)))
					mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70002), StringTable.StringTable.TwDuQa6R2s(70012), StringTable.StringTable.TwDuQa6R2s(70022)))
				End If

				' TMOD and TCON are written once, after both timers have contributed, whenever
				' either timer is used. An unused timer leaves its nibble and run bit at zero. For
				' example, with both timers running TCON is &H50.
				mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70044), StringTable.StringTable.TwDuQa6R2s(70054), StringTable.StringTable.TwDuQa6R2s(70066) & FormatDataValue(myInitTMod)))
				mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70072), StringTable.StringTable.TwDuQa6R2s(70082), StringTable.StringTable.TwDuQa6R2s(70094) & FormatDataValue(myInitTCon)))
			End If

			' The plain Timer 1 vector and handler are emitted only when PollTimer is unused, for
			' the same reason as Timer 0 above.
			If RadioEnableTimer1IRQ.Checked AndAlso PollTimer.RadioNotUsed.Checked Then
				myInitHead = myInitHead Or &H88
				eInt0.AppendLine()
				eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(70100)))
				eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70118), StringTable.StringTable.TwDuQa6R2s(70128)))
				gInitCheck.AppendLine()
				gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(70166)))
				gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer1Interrupt))
				gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70206)))
			End If

			' &H90 is EA plus ES.
			If RadioEnableSerialIRQ.Checked Then
				myInitHead = myInitHead Or &H90
				eInt0.AppendLine()
				eInt0.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(70218)))
				eInt0.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70236), StringTable.StringTable.TwDuQa6R2s(70246)))
				gInitCheck.AppendLine()
				gInitCheck.AppendLine(IndentFourSpaces(StringTable.StringTable.TwDuQa6R2s(70282)))
				gInitCheck.AppendLine(IndentEightSpaces(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleSerialInterrupt))
				gInitCheck.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70320)))
			End If

			' IE must be written after every source has ORed its bits in. Because it is appended
			' after the TMOD and TCON lines, the generated code enables interrupts only once the
			' timers are set up.
			If hasIrq Then
				mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70332), StringTable.StringTable.TwDuQa6R2s(70342), StringTable.StringTable.TwDuQa6R2s(70350) & FormatDataValue(myInitHead)))
			End If
			' The IP line is written last. Its value can be nonzero even when no interrupt is
			' enabled, since hasPriority is tested on its own.
			If hasPriority Then
				mInit.AppendLine(FormatInstructionLine(StringTable.StringTable.TwDuQa6R2s(70356), StringTable.StringTable.TwDuQa6R2s(70366), StringTable.StringTable.TwDuQa6R2s(70378) & FormatDataValue(myInitIP)))
			End If
		End Sub
	End Class
End Namespace
