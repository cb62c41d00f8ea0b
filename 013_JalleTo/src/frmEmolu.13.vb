' Handles the percentage dialog on this form. When the entered percentage is confirmed, the
' amounts of Wlk lines flagged "J" at position 11 or 12 of their LK column-4 text are reduced by a
' share scaled to ZD. That share is added back, at the entered percentage, as one new line coded
' from WG(41); zero lines are then removed and the grid is re-sorted and refilled. A helper
' prorates the first flagged Wlk amount to a proposed day count. All of this works on shared
' module state (Wlk, WlkLaatste, Emp, WG, LK, loonDagen, ZD), so that state must be filled before
' these run.
Option Strict Off
Option Explicit On

Imports LogiSal.GeneralFunctions
Imports System.Windows.Forms
Imports JalleTo.ModBereek

Partial Public Class frmEmolu
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Applies the entered percentage to the Wlk lines, re-enables the controls the dialog had
	''' disabled, and then always continues with VraagPercentageRegelingLoon.
	''' </summary>
	Private Sub BtnZiekProcentOK_Click(sender As Object, e As System.EventArgs) Handles BtnZiekProcentOK.Click
		
		Dim j As Integer
		Dim tel As Integer
		Dim subtot As Double
		Dim ZDVooreerste As Double
		Dim ZDDaarna As Double
		Dim PercentageZiekLoon As Double
		
		Try
			ZDVooreerste = 0
			ZDDaarna = 0
			PercentageZiekLoon = GZiekProcent.GetalAsDouble
			
			Fase = 401
			
			GZiekProcent.Visible = False
			lblZiekProcent.Visible = False
			BtnZiekProcentOK.Visible = False
			BtnZiekProcentAnn.Visible = False
			
			GrpZiekProcent.Visible = False
			
			CmdToevoeg.Enabled = True
			CmdWis.Enabled = True
			CmdWijzig.Enabled = True
			CmdLeeg.Enabled = True
			CmdBereken.Enabled = True
			CmdTerug.Enabled = True
			CmdExit.Enabled = True
			cmdBoodschapje.Enabled = True
			CmdOBestje.Enabled = True
			Cmd0BestjeWg.Enabled = True
			GLD.Enabled = True
			GAfwBUL.Enabled = True
			GafwNUL.Enabled = True
			GZD.Enabled = True
			Guren.Enabled = True
			Gkms.Enabled = True
			CmdReser.Enabled = True
			CmdWis.Enabled = True
			CmdWijzig.Enabled = True
			
			lblIncLL.Enabled = True
			FG2.Enabled = True
			ChkVertrUitbetLoon.Enabled = True

			Fase = 402

			Fase = 403
			' Only a percentage from 0 to 100 changes the lines. Any other value still hides the
			' dialog and continues to the next question.
			If PercentageZiekLoon >= 0 And PercentageZiekLoon <= 100 Then
				Fase = 405
				
				
				' INCIDENTEEL LAGER LOON GEVAL
				
				' Eerst de potentieel te corrigeren incidentele lagere lonen
				
				ZDVooreerste = 0
				
				Fase = 407
				
				' The line code minus 100 indexes LK. The amount counts when character 11 or 12 of
				' that text is "J".
				For j = 1 To WlkLaatste
					If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 12, 1) = "J" Then
						ZDVooreerste = ZDVooreerste + Val(Wlk(2, j))
					End If
				Next j
				
				Fase = 409
				
				subtot = ZDVooreerste
				
				' Stap 0
				Fase = 411
				
				' When no flagged amount exists, nothing is reduced and no new line is added.
				If ZDVooreerste = 0 Then
					' Niets doen
				Else
					
					' When both day counts are known and differ, the share is simply the flagged
					' subtotal per day times ZD. For example, 3000 / 20 * 4 = 600.
					If loonDagenVoorVerandering <> 0 And loonDagen <> 0 And loonDagenVoorVerandering <> loonDagen Then
						Fase = 4110
						ZDDaarna = AfrondXDec(((subtot / loonDagen) * ZD), 2)
						Fase = 4111
					Else
						
						Fase = 4112
						' Converts the flagged subtotal to a value for Emp(92) days, depending on
						' Emp(90) and the fourth character of WG(43). A short or unmatched WG(43)
						' falls to the Else branch, which uses GLD.
						If Val(Emp(90)) = 0 Then
							Fase = 413
							If Mid(WG(43) & "    ", 4, 1) = "0" Then
								' Worked example: 3000 * 12 / 261 * 5 = 689.66.
								ZDVooreerste = ((ZDVooreerste * 12 / 261) * 5)
								'12*5
							ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
								ZDVooreerste = ZDVooreerste * 12 / AP(7) * 5
							ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
								ZDVooreerste = ZDVooreerste * 12 / 260 * 5
							Else
								ZDVooreerste = ZDVooreerste / GLD.GetalAsDouble * Val(Emp(92))
							End If
						ElseIf Val(Emp(90)) = 2 Then
							' Annum
							Fase = 415
							ZDVooreerste = ZDVooreerste / GLD.GetalAsDouble * Val(Emp(92))
						ElseIf Val(Emp(90)) = 3 Then
							' Week
							Fase = 417
							If Mid(WG(43) & "    ", 4, 1) = "0" Then
								ZDVooreerste = ((ZDVooreerste * 4 / 261) * 5)
								'4*5
							ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
								ZDVooreerste = ZDVooreerste * 4 / AP(7) * 5
							ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
								ZDVooreerste = ZDVooreerste * 4 / 260 * 5
							Else
								ZDVooreerste = ZDVooreerste / GLD.GetalAsDouble * Val(Emp(92))
							End If

						ElseIf Val(Emp(90)) = 4 Then
							
							
						End If
					
						
						Fase = 419
						
						' Probleem opgelost; corrigeer alle 'niet-gekorste' loonsoorten
						
						If Val(Emp(92)) = 0 Then
							ZDVooreerste = 0
						Else
							' Divides by Emp(92) to get a per-day value and then multiplies by ZD.
							' Continuing the example with Emp(92) = 5 and ZD = 3, this gives
							' 689.66 / 5 * 3 = 413.79. A zero Emp(92) yields 0 instead of a
							' division error.
							ZDVooreerste = ZDVooreerste / Val(Emp(92))
						End If
						
						' nu nog bekend: aantal ziektedagen (tijdvak)
						
						ZDVooreerste = ZD * ZDVooreerste
						
						' At 100 percent over all loonDagen, the whole subtotal is used so that
						' rounding cannot leave a remainder.
						If PercentageZiekLoon = 100 And ZD = loonDagen Then
							ZDVooreerste = subtot
						End If
						
						ZDDaarna = AfrondXDec(ZDVooreerste, 2)
						
					End If
					
					Fase = 421
					
					' Each flagged line loses its proportional part of ZDDaarna. In the example,
					' 3000 - 3000 / 3000 * 413.79 = 2586.21.
					For j = 1 To WlkLaatste
						
						If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 12, 1) = "J" Then
							If Val(Wlk(2, j)) <> 0 Then
								ZDVooreerste = Val(Wlk(2, j)) - (Val(Wlk(2, j)) / subtot * ZDDaarna)
								ZDVooreerste = AfrondXDec(ZDVooreerste, 2)
								Wlk(2, j) = DoubleToDecs(ZDVooreerste, 2)
							End If
						End If
						
					Next j
					subtot = ZDVooreerste
					
					Fase = 425
					
					' The removed share is paid back at the entered percentage. At 60 percent,
					' 413.79 becomes 248.27.
					ZDDaarna = ZDDaarna * PercentageZiekLoon / 100
					ZDDaarna = AfrondXDec(ZDDaarna, 2)

					Fase = 427
					
					' Nieuwe regelingen:	1. Ziekte:		reg 41
					If ZDDaarna <> 0 Then
						ZDDaarna = AfrondXDec(ZDDaarna, 2)
						' The new line takes the first three characters of WG(41) as its code.
						' WG(41) is padded so a short value still gives three characters.
						WlkLaatste = WlkLaatste + 1
						Wlk(1, WlkLaatste) = Strings.Left(WG(41) & "   ", 3)
						Wlk(2, WlkLaatste) = DoubleToString(ZDDaarna)
					End If
					
					' Er kunnen nog lege lijnen zijn; weg ze !
					Fase = 431
					' Repeatedly finds the first line whose amount is zero and shifts all later
					' rows up one place. This repeats until no zero line remains, which also drops
					' lines the reduction brought to zero.
					Do
						j = 0
						For tel = 1 To WlkLaatste
							If Val(Wlk(2, tel)) = 0 Then
								j = tel
								Exit For
							End If
						Next tel
						
						Fase = 435
						
						If j > 0 Then
							For tel = j To WlkLaatste + 1
								Wlk(0, tel) = Wlk(0, tel + 1)
								Wlk(1, tel) = Wlk(1, tel + 1)
								Wlk(2, tel) = Wlk(2, tel + 1)
								Wlk(3, tel) = Wlk(3, tel + 1)
								Wlk(4, tel) = Wlk(4, tel + 1)
							Next tel
							WlkLaatste = WlkLaatste - 1
						End If
					Loop Until j = 0

					Fase = 441
					' The rows are re-sorted before the grid is refilled, because the new line was
					' appended at the end.
					SorteerWlk()
					
					Fase = 445
					FlexGridVul()
					
					Fase = 449
				End If
				
				' Below 100 percent, the list is set to index 3 and the user is told so.
				If PercentageZiekLoon < 100 Then
					
					lstIncLL.SelectedIndex = 3
					MessKop = "LogiSal Informatie"
					MessBody = "Code incidenteel lager loon is gezet op Ziekte."
					Antw = MessageBox.Show(Me, MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			End If

			VraagPercentageRegelingLoon()
			
			' Oude = "ForceClose" makes the form go back once, after which the flag is cleared.
			If Oude = "ForceClose" Then
				GaTerug()
				Oude = ""
			End If
		Catch ex As Exception
			ErModule = "Berekenen - frmEmolu - BtnZiekProcentOK_Click"
			ErPres()
		End Try
		
	End Sub
	
	''' <summary>
	''' Closes the percentage dialog without touching Wlk, restoring the enabled state of the same
	''' controls the OK button restores.
	''' </summary>
	Private Sub BtnZiekProcentAnn_Click(sender As Object, e As System.EventArgs) Handles BtnZiekProcentAnn.Click
		
		Fase = 469
		
		GZiekProcent.Visible = False
		lblZiekProcent.Visible = False
		BtnZiekProcentOK.Visible = False
		BtnZiekProcentAnn.Visible = False
		
		GrpZiekProcent.Visible = False
		
		ChkVertrUitbetLoon.Enabled = True
		CmdToevoeg.Enabled = True
		CmdWis.Enabled = True
		CmdWijzig.Enabled = True
		CmdLeeg.Enabled = True
		CmdBereken.Enabled = True
		CmdTerug.Enabled = True
		CmdExit.Enabled = True
		cmdBoodschapje.Enabled = True
		CmdOBestje.Enabled = True
		Cmd0BestjeWg.Enabled = True
		GLD.Enabled = True
		GAfwBUL.Enabled = True
		GafwNUL.Enabled = True
		GZD.Enabled = True
		Guren.Enabled = True
		Gkms.Enabled = True
		CmdReser.Enabled = True
		CmdWis.Enabled = True
		CmdWijzig.Enabled = True
		
		lblIncLL.Enabled = True
		FG2.Enabled = True
		
	End Sub
	
	''' <summary>
	''' Shows a file dialog preset to the trimmed WG(38) and passes the chosen path to
	''' Process.Start. Cancelling does nothing.
	''' </summary>
	Private Sub Cmd0BestjeWg_Click(sender As System.Object, e As System.EventArgs) Handles Cmd0BestjeWg.Click
		
		Try
			Fase = 0
			ErBnaam = ""
			
			cd1.Title = "Selecteer bestand"
			
			cd1.Filter = "Alle bestanden (*.*)|*.*"
			cd1.FilterIndex = 1
			cd1.FileName = Trim(WG(38))
			Fase = 4
			
			If cd1.ShowDialog = DialogResult.OK Then
				Process.Start(cd1.FileName)
				
			End If
		Catch ex As Exception
			ErModule = "JalleToN - FrmEmolu - CmdOBestjeWg_Click"
			ErPres()
		End Try
		
	End Sub
	
	''' <summary>
	''' Returns the flagged Wlk amount prorated to VoorstelLD days. It returns 0 when VoorstelLD or
	''' loonDagen is 0, when both are equal, or when no flagged line exists.
	''' </summary>
	Private Function BerekenLoonBijInUitDienst(VoorstelLD As Double, Optional ffkaldag As Boolean = False) As Double

		Dim dez As Double
		Dim aa As Boolean
		Dim ZDVooreerste As Double
		Dim j As Integer
		Dim MiddelLoon As Double

		Dim VanDat As String
		Dim TotDat As String
		
		Dim AantalCal As Double
		Dim AantalCalT As Double

		dez = 0

		Try

			Fase = 2
			ErBnaam = ""
			
			If VoorstelLD = 0 Or loonDagen = 0 Then
				aa = True
			End If
			If VoorstelLD = loonDagen Then
				aa = True
			End If

			Fase = 4
			
			If aa = False Then

				ZDVooreerste = 0
				
				If WlkLaatste > 0 Then
					
					' Eerst een controle van de eerste lijn, waar het loon staat van de
					' loonsoorten, waarvan SAL_LOond = "2" ( is loon)
					
					For j = 1 To WlkLaatste
						' Here positions 11 to 14 are checked, and only the first match is used.
						' Its index is kept in bldiudPlek for later use.
						If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 13, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 14, 1) = "J" Then
							ZDVooreerste = ZDVooreerste + Val(Wlk(2, j))
							bldiudPlek = j
							Exit For
						End If
					Next j
				End If
			End If
			
			If ZDVooreerste = 0 Then
				aa = True
			End If
			
			Fase = 6
			
			If aa = False Then

				If Val(Emp(90)) = 0 Then

					' With ffkaldag, the amount is prorated by calendar days instead. Entry and
					' exit dates (Emp(14), Emp(19)) replace the period bounds when Dmid or Dmud is
					' set.
					If ffkaldag Then
						
						MiddelLoon = Val(Emp(91))

						If MiddelLoon = 0 Then
							MiddelLoon = ZDVooreerste
							' Without Emp(91), the flagged amount is scaled by WG(18) / Emp(93) to
							' get the average.
							If Val(Emp(93)) <> 0 Then MiddelLoon = ZDVooreerste / Val(Emp(93)) * Val(WG(18))
						End If

						VanDat = PerBeginDdVoorCorrInDienst
						If Dmid Then
							VanDat = Emp(14)
						End If
						TotDat = PerDatum
						If Dmud Then
							TotDat = Emp(19)
						End If

						AantalCal = BepaalDagenInEenTijdvak(ConvDatum(VanDat), ConvDatum(TotDat), 1, 1, 1, 1, 1, 1, 1)
						AantalCalT = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1)

						' Worked example: with MiddelLoon 3100 and 15 of 31 days, the result is
						' 1500, which is then scaled by Emp(93) / WG(18). Both day counts use
						' identical flag arguments, so the ratio compares like with like.
						dez = MiddelLoon * AantalCal
						dez = dez / AantalCalT
						dez = dez * Val(Emp(93)) / Val(WG(18))

						dez = AfrondXDec(dez, 2)

						Return dez
					End If

					' Uses the same period conversion as the OK button, except that the Else
					' branches divide by loonDagen instead of GLD.
					If Mid(WG(43) & "    ", 4, 1) = "0" Then
						ZDVooreerste = ((ZDVooreerste * 12 / 261) * 5)
						'12*5
					ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
						ZDVooreerste = ZDVooreerste * 12 / AP(7) * 5
					ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
						ZDVooreerste = ZDVooreerste * 12 / 260 * 5
					Else
						ZDVooreerste = ZDVooreerste / loonDagen * Val(Emp(92))
					End If
				ElseIf Val(Emp(90)) = 2 Then
					' Annum
					ZDVooreerste = ZDVooreerste / loonDagen * Val(Emp(92))
				ElseIf Val(Emp(90)) = 3 Then
					' Week
					If Mid(WG(43) & "    ", 4, 1) = "0" Then
						ZDVooreerste = ((ZDVooreerste * 4 / 261) * 5)
						'4*5
					ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
						ZDVooreerste = ZDVooreerste * 4 / AP(7) * 5
					ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
						ZDVooreerste = ZDVooreerste * 4 / 260 * 5
					Else
						ZDVooreerste = ZDVooreerste / loonDagen * Val(Emp(92))
					End If

				ElseIf Val(Emp(90)) = 4 Then

				End If

				Fase = 151

				If Val(Emp(92)) = 0 Then
					ZDVooreerste = 0
				Else
					' Per-day value times VoorstelLD, rounded to two decimals. A zero Emp(92)
					' returns 0.
					ZDVooreerste = ZDVooreerste / Val(Emp(92)) * VoorstelLD
					ZDVooreerste = AfrondXDec(ZDVooreerste, 2)
				End If

				Return ZDVooreerste
			End If
			
			Return 0
		Catch ex As Exception
			ErModule = "JalleToN - FrmEmolu - BerekenLoonBijInUitDienst"
			ErPres()
		End Try
	End Function
	
	Private Sub GZD_TextChanged(sender As System.Object, e As System.EventArgs) Handles GZD.TextChanged
		
	End Sub
	
End Class
