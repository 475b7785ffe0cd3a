' Writes the visible, matching item rows of AVAgrid into a fixed-width text file: two header
' lines, one line per exported quantity, optional info lines, and a closing "99" line. Each record
' is built column by column in iZeile and appended with txt_WriteAll. The shared counters
' expIndex, expSprung and ExportMengenRows carry the numbering and the count of quantity lines
' across the whole loop. The form is locked before the loop and released on both exit paths, and
' the file is then opened according to nSaveType.
Imports syroraXLSX

Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports EvteRio.Windows
Imports System.Runtime.CompilerServices

Partial Public Class Form_Main
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The nGaebCheck flags choose what is written: 2 uses nGaebInfos(2) as prefix text, 3 to 9 add
	''' info lines, 10 takes the prefix from the data row, 11 picks the decimal point, and 16 lets
	''' zero quantities through.
	''' </summary>
	Private Sub GAEB_EXPda12(ByVal nFileName As String,ByVal nFileTyp As String, ByVal nExportTyp As String, ByVal nGaebCheck As Boolean(), ByVal nGaebInfos As String(), ByVal nToExport As String, ByVal nSaveType As Integer)
		' On Error Resume Next
		nFileTyp = nFileTyp.ToLower

		Dim CurrentWBSzeroTrue As String = ""
		Dim CurrentWBSzeroTrueLast As String = ""

		Dim indexWBSzeroTrue As Integer = 0

		Dim iZeile As String = ""
		Dim Menge As String = ""

		Dim CurrentShort As String


		' Appends the extension only when the name does not already end with the lowercased file
		' type.
		If Strings.Right(nFileName, nFileTyp.Length).ToLower <> nFileTyp Then
			nFileName &= "." & nFileTyp
		End If

		' Remembers the target folder under this export type so it can be read back later.
		EXPOini.WertSchreiben(nExportTyp, "Path", System.IO.Path.GetDirectoryName(nFileName))

		' An old file is removed first, because every later write appends to the file.
		If System.IO.File.Exists(nFileName) = True Then
			System.IO.File.Delete(nFileName)
		End If

		' If the delete did not take effect, the export stops here so it never appends to stale
		' content.
		If System.IO.File.Exists(nFileName) = True Then
			MsgBox(SprachInfo(310) & vbNewLine & nFileName, MsgBoxStyle.Information, App_Title)
			Exit Sub
		End If


		Info.Tag = SprachInfo(364) 'Mengen editiert ab WBS-Ebene

		FormSperren(Info.Tag.ToString)

		expIndex = 0
		expZeile = 0

		' A numeric nGaebInfos(1) is stored one lower in the shared expZeile, so 5 becomes 4.
		If IsNumeric(nGaebInfos(1)) = True Then
			expZeile = CInt(nGaebInfos(1)) - 1
		End If

		' expSprung is the jump in the running number when the ordinal changes; it is 10 unless
		' the ini gives a numeric SheetStep.
		expSprung = 10
		If IsNumeric(EXPOini.WertLesen(nExportTyp, "SheetStep")) = True Then
			expSprung = CInt(EXPOini.WertLesen(nExportTyp, "SheetStep"))
		End If


		expBuchstabe = Asc("A")

		'Kennung
		Dim xKennung As String = AVAattribute(29)
		' Separators and spaces are removed because the identifier goes into a 14-wide field.
		' Anything past 14 characters is cut off.
		xKennung = Replace(xKennung, AVAtrennerNormal, "", 1, -1, CompareMethod.Text)
		xKennung = Replace(xKennung, AVAtrennerIndex, "", 1, -1, CompareMethod.Text)
		xKennung = Replace(xKennung, " ", "", 1, -1, CompareMethod.Text)
		xKennung = Strings.Left(xKennung, 14)

		'Projektbezeichnung 18.
		Dim AVAprojekt As String = Strings.Left(AVAprj, 63)
		' The project name is cut to 63 characters and right-padded, so the header line has a
		' fixed length.
		txt_WriteAll(nFileName, "00" & Space(9) & "23.004" & Space(6) & AVAprojekt & Space(63 - AVAprojekt.Length) & vbNewLine, True, False)
		txt_WriteAll(nFileName, "1201" & Space(14) & Space(14) & "  N" & xKennung & Space(14 - xKennung.Length) & vbNewLine, True, False)


		indexWBSzeroTrue = 0

		ExportMengenRows = 0

		' "#empty#" in the settings means a single space; any other value keeps only its first
		' character, and FillEmptyTitle other than "1" turns the fill off.
		Dim TrennerForAitems As String = Ini_DEFINITION.WertLesen("Settings", "GAEBFillEmptyTitle").Trim
		If TrennerForAitems.ToLower = "#empty#".ToLower Then
			TrennerForAitems = " "
		Else
			TrennerForAitems = Strings.Left(TrennerForAitems, 1).Trim
		End If
		If EXPOini.WertLesen(nExportTyp, "FillEmptyTitle") <> "1" Then
			TrennerForAitems = ""
		End If

		For i = 0 To AVAgrid.Rows.Count - 1
			' For 4 rows the progress runs 25, 50, 75 and 100 percent; DoEvents keeps the window
			' repainting during the long loop.
			Info.Text = Info.Tag.ToString & " (" & CInt(((i + 1) / AVAgrid.Rows.Count) * 100) & "%)"
			Application.DoEvents()

			If AVAgrid.Rows(i).Visible = True Then
				If AVAgrid.Cells(i, "Type").Text.ToLower = "Item".ToLower Then
					' Only rows whose Structure starts with nToExport, compared without case, are
					' exported, so an empty nToExport matches every row.
					If Strings.Left(AVAgrid.Cells(i, "Structure").Text, nToExport.Length).ToLower = nToExport.ToLower Then
						' Zero-quantity rows are written here only when flag 16 is set; with flag
						' 16 off they fall to the Else branch and fail its non-zero test, so
						' nothing is written.
						If AVAgrid.Cells(i, "UnitQuantityRevit").Value = 0 AndAlso nGaebCheck(16) = True Then
							CurrentWBSzeroTrue = AVAgrid.Cells(i, "WBSzeroTrue").Text
							' The ordinal is flattened: dots and both separators are removed and
							' the fill marker is replaced by the chosen fill, so "01.02" becomes
							' "0102", which is then cut to 14 characters.
							CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, ".", "", 1, -1, CompareMethod.Text)
							CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAtrennerNormal, "", 1, -1, CompareMethod.Text)
							CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAtrennerIndex, "", 1, -1, CompareMethod.Text)
							CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAfillLeer, TrennerForAitems, 1, -1, CompareMethod.Text)

							CurrentWBSzeroTrue = Strings.Left(CurrentWBSzeroTrue, 14).Trim

							' Rows whose ordinal ends up empty produce no line at all.
							If CurrentWBSzeroTrue.Trim <> "" Then
								indexWBSzeroTrue += 1

								iZeile = "12"

								'Index
								iZeile &= "20"

								'Id/Ordnungszahl 18.
								iZeile &= CurrentWBSzeroTrue & Space(14 - CurrentWBSzeroTrue.Length)

								iZeile &= " "
								'Vorsatz Typ 18.
								If nGaebCheck(2) Then
									CurrentShort = Strings.Left(nGaebInfos(2), 12)
								Else
									CurrentShort = ""
								End If
								CurrentShort &= Space(12 - CurrentShort.Length)
								iZeile &= CurrentShort

								iZeile &= " "
								'Aufstellungsort 18.
								iZeile &= Space(12)

								'Einheit 18.
								iZeile &= "091"

								'Menge 18.
								Menge = "0"
								' The quantity is left-aligned, followed by "=", in a 13-character
								' field.
								iZeile &= Menge & "=" & Space(12 - Menge.Length)

								'Ansatz Menge 18.
								iZeile &= Space(13)

								'Restmengenansatz  18.
								iZeile &= Space(13)

								'Kostenansatz 18.
								iZeile &= Space(13)

								'Restkostenansatz 18.
								iZeile &= Space(13)

								'Einheitspreis 18.
								iZeile &= Space(16 - Menge.Length) & Menge

								'Ausgabetext 18.
								iZeile &= Space(36)

								iZeile &= Space(3)

								'Txt Index neu 6Z
								If CurrentWBSzeroTrueLast = "" Or CurrentWBSzeroTrueLast.Trim = CurrentWBSzeroTrue.Trim Then
									expIndex += 1
								Else
									expIndex += expSprung
								End If
								CurrentWBSzeroTrueLast = CurrentWBSzeroTrue.Trim

								iZeile &= Format(expIndex, "000000")

								iZeile &= "0"

								txt_WriteAll(nFileName, iZeile & vbNewLine, True, False)
								' Only quantity lines are counted; this count decides at the end
								' whether the file is kept.
								ExportMengenRows += 1
							End If
						Else
							If AVAgrid.Cells(i, "UnitQuantityRevit").Value <> 0 Then
								CurrentWBSzeroTrue = AVAgrid.Cells(i, "WBSzeroTrue").Text
								CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, ".", "", 1, -1, CompareMethod.Text)
								CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAtrennerNormal, "", 1, -1, CompareMethod.Text)
								CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAtrennerIndex, "", 1, -1, CompareMethod.Text)
								CurrentWBSzeroTrue = Replace(CurrentWBSzeroTrue, AVAfillLeer, TrennerForAitems, 1, -1, CompareMethod.Text)

								CurrentWBSzeroTrue = Strings.Left(CurrentWBSzeroTrue, 14).Trim

								If CurrentWBSzeroTrue.Trim <> "" Then

									' With flag 2 set, one line is written from the grid's own
									' quantity; otherwise the quantities come from the matching
									' rows of dm.
									If nGaebCheck(2) Then
										indexWBSzeroTrue += 1

										iZeile = "12"

										'Index
										iZeile &= "20"

										'Id/Ordnungszahl 18.
										iZeile &= CurrentWBSzeroTrue & Space(14 - CurrentWBSzeroTrue.Length)


										iZeile &= " "
										'Vorsatz Typ 18.
										CurrentShort = Strings.Left(nGaebInfos(2), 12)
										CurrentShort &= Space(12 - CurrentShort.Length)
										iZeile &= CurrentShort

										iZeile &= " "
										'Aufstellungsort 18.
										iZeile &= Space(12)

										'Einheit 18.
										iZeile &= "091"

										'Menge 18.
										If AVAgrid.Cells(i, "UnitQuantityRevit").Value = 0 Then
											Menge = "0"
										Else
											If nGaebCheck(11) = True Then
												' Format gives three decimals with the local decimal
												' separator, which is then swapped for "." with flag
												' 11 and "," without it, so 12.5 becomes "12.500" or
												' "12,500".
												Menge = Replace(Format(AVAgrid.Cells(i, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, ".", 1, -1, CompareMethod.Text)
											Else
												Menge = Replace(Format(AVAgrid.Cells(i, "UnitQuantityRevit").Value, "###0.000").ToString, DecimalSeparator, ",", 1, -1, CompareMethod.Text)
											End If
										End If
										iZeile &= Menge & "=" & Space(12 - Menge.Length)

										'Ansatz Menge 18.
										iZeile &= Space(13)

										'Restmengenansatz  18.
										iZeile &= Space(13)

										'Kostenansatz 18.
										iZeile &= Space(13)

										'Restkostenansatz 18.
										iZeile &= Space(13)

										'Einheitspreis 18.
										iZeile &= Space(16 - Menge.Length) & Menge

										'Ausgabetext 18.
										iZeile &= Space(36)

										iZeile &= Space(3)

										'Txt Index neu 6Z
										If CurrentWBSzeroTrueLast = "" Or CurrentWBSzeroTrueLast.Trim = CurrentWBSzeroTrue.Trim Then
											expIndex += 1
										Else
											expIndex += expSprung
										End If
										CurrentWBSzeroTrueLast = CurrentWBSzeroTrue.Trim

										iZeile &= Format(expIndex, "000000")

										iZeile &= "0"

										txt_WriteAll(nFileName, iZeile & vbNewLine, True, False)
										ExportMengenRows += 1

									Else
										' Looks up the dm rows whose b6 equals the row's
										' WBSzeroFalse, doubling single quotes so the text cannot
										' break the filter expression.
										Dim foundRows As DataRow() = dm.Select("([b6] = '" & Replace(AVAgrid.Cells(i, "WBSzeroFalse").Text, "'", "''") & "')")
										If foundRows.Length > 0 Then
											For Each foundrow As DataRow In foundRows
												' A found row is exported when its quantity column
												' is non-zero, or when it is zero and flag 16 allows
												' zero quantities.
												If foundrow(expFields(0)) <> 0 OrElse (foundrow(expFields(0)) = 0 AndAlso nGaebCheck(16) = True) Then


													indexWBSzeroTrue += 1

													' For each enabled flag 3 to 9, text is wrapped at
													' 70 characters; for j up to 4 the expFields entry
													' itself is the text, for higher j the found row's
													' value in that column, each with any nGaebInfos
													' text in front.
													For j = 3 To 9
														If nGaebCheck(j) Then
															Dim CurInfoZeile As Array
															If nGaebInfos(j).Trim = "" Then
																If j <= 4 Then
																	CurInfoZeile = GAEB_InfoZeile(expFields(j), 70)
																Else
																	CurInfoZeile = GAEB_InfoZeile(foundrow(expFields(j)).ToString, 70)
																End If
															Else
																If j <= 4 Then
																	CurInfoZeile = GAEB_InfoZeile(nGaebInfos(j).Trim & " " & expFields(j), 70)
																Else
																	CurInfoZeile = GAEB_InfoZeile(nGaebInfos(j).Trim & " " & foundrow(expFields(j)).ToString, 70)
																End If
															End If


															' Wrapped lines are read from index 1, so info lines
															' are written only when the array's upper bound is
															' above 0.
															If UBound(CurInfoZeile) > 0 Then

																For w = 1 To UBound(CurInfoZeile)

																	iZeile = "12"

																	'Index
																	iZeile &= "20"

																	'Id/Ordnungszahl 18.
																	iZeile &= CurrentWBSzeroTrue & Space(14 - CurrentWBSzeroTrue.Length)


																	'Aufstellungsort 18.
																	iZeile &= "*"
																	' An info line has "*" followed by the text padded
																	' to 70 characters in place of the prefix and
																	' quantity columns; it advances expIndex but not
																	' ExportMengenRows.
																	iZeile &= CurInfoZeile(w).ToString & Space(70 - CurInfoZeile(w).ToString.Length)

																	'Vorsatz Typ 18.
																	iZeile &= Space(39)

																	'Ausgabetext 18.
																	iZeile &= Space(36)

																	iZeile &= Space(3)

																	'Txt Index neu 6Z
																	If CurrentWBSzeroTrueLast = "" Or CurrentWBSzeroTrueLast.Trim = CurrentWBSzeroTrue.Trim Then
																		expIndex += 1
																	Else
																		expIndex += expSprung
																	End If
																	CurrentWBSzeroTrueLast = CurrentWBSzeroTrue.Trim

																	iZeile &= Format(expIndex, "000000")

																	iZeile &= "0"

																	txt_WriteAll(nFileName, iZeile & vbNewLine, True, False)

																Next

															End If

														End If
													Next


													iZeile = "12"

													'Index
													iZeile &= "20"

													'Id/Ordnungszahl 18.
													iZeile &= CurrentWBSzeroTrue & Space(14 - CurrentWBSzeroTrue.Length)

													iZeile &= " "
													'Vorsatz Typ 18.
													If nGaebCheck(10) Then
														' With flag 10, the prefix comes from the found
														' row's column expFields(9), cut and padded to 12
														' characters.
														CurrentShort = Strings.Left(foundrow(expFields(9)).ToString, 12)
														CurrentShort &= Space(12 - CurrentShort.Length)
														iZeile &= CurrentShort
													Else
														iZeile &= Space(12)
													End If

													iZeile &= " "
													'Aufstellungsort 18.
													iZeile &= Space(12)

													'Einheit 18.
													iZeile &= "091"

													'Menge 18.
													If foundrow(expFields(0)) = 0 Then
														Menge = "0"
													Else
														If nGaebCheck(11) = True Then
															Menge = Replace(Format(foundrow(expFields(0)), "###0.000").ToString, DecimalSeparator, ".", 1, -1, CompareMethod.Text)
														Else
															Menge = Replace(Format(foundrow(expFields(0)), "###0.000").ToString, DecimalSeparator, ",", 1, -1, CompareMethod.Text)
														End If
													End If
													iZeile &= Menge & "=" & Space(12 - Menge.Length)

													'Ansatz Menge 18.
													iZeile &= Space(13)

													'Restmengenansatz  18.
													iZeile &= Space(13)

													'Kostenansatz 18.
													iZeile &= Space(13)

													'Restkostenansatz 18.
													iZeile &= Space(13)

													'Einheitspreis 18.
													iZeile &= Space(16 - Menge.Length) & Menge

													'Ausgabetext 18.
													iZeile &= Space(36)

													iZeile &= Space(3)

													'Txt Index neu 6Z
													If CurrentWBSzeroTrueLast = "" Or CurrentWBSzeroTrueLast.Trim = CurrentWBSzeroTrue.Trim Then
														expIndex += 1
													Else
														expIndex += expSprung
													End If
													CurrentWBSzeroTrueLast = CurrentWBSzeroTrue.Trim

													iZeile &= Format(expIndex, "000000")

													iZeile &= "0"

													txt_WriteAll(nFileName, iZeile & vbNewLine, True, False)
													ExportMengenRows += 1

												End If

											Next

										End If

									End If

								End If

							End If

						End If

					End If

				End If

			End If


		Next

		' The closing "99" line is written even when no quantity lines were produced.
		txt_WriteAll(nFileName, "99" & vbNewLine, True, False)
		' Without any quantity line the file holds only headers and the trailer, so the form is
		' released, a message is shown, and the file is deleted.
		If ExportMengenRows = 0 Then
			FormFrei()
			MsgBox(SprachInfo(365), MsgBoxStyle.Information, App_Title)
			If System.IO.File.Exists(nFileName) = True Then
				System.IO.File.Delete(nFileName)
			End If
			Exit Sub
		Else
			FormFrei()


			' 0 leaves the file alone, 1 opens it with its associated program, 2 opens its folder,
			' and 3 opens it in Notepad with the path quoted so spaces survive.
			Select Case nSaveType
				Case 0
					Exit Sub
				Case 1
					System.Diagnostics.Process.Start(nFileName)
				Case 2
					System.Diagnostics.Process.Start(System.IO.Path.GetDirectoryName(nFileName))
				Case 3
					Dim osi As New ProcessStartInfo()
					osi.FileName() = "notepad.exe"
					osi.Arguments = """" & nFileName & """"
					osi.UseShellExecute = True
					osi.WindowStyle = ProcessWindowStyle.Normal

					Dim anotherNewProcess As Process = System.Diagnostics.Process.Start(osi)
			End Select

			Exit Sub
		End If

	End Sub

End Class
