' Reads one accounting-ledger XML file into this structure. Header and Podmiot1 values go into
' single fields, and each ZOiS, Dziennik and KontoZapis element becomes a new record passed to its
' AddNew method. Elements are matched by local name compared case-insensitively, so namespace
' prefixes and letter case in the file do not matter. Only direct children of the root are
' searched for the three repeated sections. Each lookup uses FirstOrDefault with null-conditional
' access, so a missing element yields Nothing, and when a name repeats the first occurrence wins.
Imports System.Xml
Imports System.Xml.XPath

Partial Public Class JK_Struktury
	Partial Public Structure JK_JPK_KR_Class

#Region "Struktury składowe JPK_KR (PODMIOT, NAGŁÓWEK)"

#Region "Wczytywanie"
		''' <summary>
		''' The result is a status string, not an exception: "OK" on success, otherwise a Polish
		''' error prefix followed by the exception message, so callers must test the returned text.
		''' Nothing here resets header fields or collections before reading begins.
		''' </summary>
		Public Function Wczytaj_JPK_KR(form As Object, sciezka_do_pliku_JPK_KR As String) As String

			' A single Try covers every section, so a failure in a late record aborts the rest of
			' the file. Whatever was already assigned or passed to an AddNew method stays where it
			' is and is not rolled back here.
			Try

				' The whole file is parsed in memory before any field is written. An unreadable
				' path or malformed XML therefore fails at this point and leaves the structure
				' untouched.
				Dim doc As XDocument = XDocument.Load(sciezka_do_pliku_JPK_KR)
				JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

				'=== ROOT ===
				Dim Root As XElement = doc.Root

				'=== NAGŁÓWEK ===
				Dim Naglowek As XElement = Root.Elements. _
										FirstOrDefault(Function(x) _
														String.Equals(x.Name.LocalName, "Naglowek", StringComparison.OrdinalIgnoreCase))
				' When the file has no header element, every Naglowek field keeps the value it
				' held before this call.
				If Naglowek IsNot Nothing Then
					' The form code comes from the kodSystemowy attribute, not from the element
					' text. If either the element or the attribute is absent, the chain yields
					' Nothing instead of throwing.
					Me.Naglowek.KodFormularza = Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODFORMULARZA", StringComparison.OrdinalIgnoreCase))?.Attribute("kodSystemowy")?.Value

					Me.Naglowek.WariantFormularza = Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "WARIANTFORMULARZA", StringComparison.OrdinalIgnoreCase))?.Value

					Me.Naglowek.CelZlozenia = Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "CELZLOZENIA", StringComparison.OrdinalIgnoreCase))?.Value

					' CDate parses using the current culture's date rules. Text it cannot read
					' raises an exception that ends the load in the Catch, after the earlier
					' header fields have already been set.
					Me.Naglowek.DataWytworzeniaJPK = CDate(Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAWYTWORZENIAJPK", StringComparison.OrdinalIgnoreCase))?.Value)
					Me.Naglowek.DataOd = CDate(Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAOD", StringComparison.OrdinalIgnoreCase))?.Value)
					Me.Naglowek.DataDo = CDate(Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATADO", StringComparison.OrdinalIgnoreCase))?.Value)

					Me.Naglowek.DomyslnyKodWaluty = Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DOMYSLNYKODWALUTY", StringComparison.OrdinalIgnoreCase))?.Value

					Me.Naglowek.KodUrzedu = Naglowek.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODURZEDU", StringComparison.OrdinalIgnoreCase))?.Value
				End If

				' This local holds the XML element. The Podmiot1 fields written below belong to
				' the structure itself.
				Dim Podmiot1k As XElement = Root.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "PODMIOT1", StringComparison.OrdinalIgnoreCase))

				If Podmiot1k IsNot Nothing Then

					Dim IdentyfikatorPodmiotu As XElement = Podmiot1k.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "IdentyfikatorPodmiotu", StringComparison.OrdinalIgnoreCase))

					' The identifier and address groups are each optional. If one is missing, its
					' fields are skipped and keep their previous values.
					If IdentyfikatorPodmiotu IsNot Nothing Then

						Podmiot1.NIP = IdentyfikatorPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NIP", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.PelnaNazwa = IdentyfikatorPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "PELNANAZWA", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.REGON = IdentyfikatorPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "REGON", StringComparison.OrdinalIgnoreCase))?.Value

					End If


					Dim AdresPodmiotu As XElement = Podmiot1k.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "AdresPodmiotu", StringComparison.OrdinalIgnoreCase))

					' The address values are copied as raw strings with no trimming or format
					' checks, and absent parts become Nothing.
					If AdresPodmiotu IsNot Nothing Then

						Podmiot1.KodKraju = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKRAJU", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Wojewodztwo = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "WOJEWODZTWO", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Powiat = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "POWIAT", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Gmina = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "GMINA", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Ulica = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "ULICA", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.NrDomu = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRDOMU", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.NrLokalu = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRLOKALU", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Miejscowosc = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "MIEJSCOWOSC", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.KodPocztowy = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODPOCZTOWY", StringComparison.OrdinalIgnoreCase))?.Value
						Podmiot1.Poczta = AdresPodmiotu.Elements.
						FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "POCZTA", StringComparison.OrdinalIgnoreCase))?.Value

					End If

				End If


				'=== SEKCJA ZOiS ===
				For Each ZOiS As XElement In Root.Elements.
				Where(Function(x) String.Equals(x.Name.LocalName, "ZOIS", StringComparison.OrdinalIgnoreCase))

					' A fresh record is built for each ZOiS element, so no values carry over from
					' the previous account.
					Dim ZOiSy_Dane As New JK_Struktury.JK_JPK_KR_Class.ZOiS_Class

					ZOiSy_Dane.KodKonta = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKONTA", StringComparison.OrdinalIgnoreCase))?.Value
					' The checksum is taken from the account code just read, with the default
					' encoding option, so it depends on KodKonta being assigned first.
					ZOiSy_Dane.CRC = JK_CRC32_Oddaj(ZOiSy_Dane.KodKonta, JK_CRC32_Module._Encoding_Enum._Default)
					ZOiSy_Dane.OpisKonta = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISKONTA", StringComparison.OrdinalIgnoreCase))?.Value
					ZOiSy_Dane.TypKonta = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "TYPKONTA", StringComparison.OrdinalIgnoreCase))?.Value


					Dim KodZespolu As String = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODZESPOLU", StringComparison.OrdinalIgnoreCase))?.Value

					' A missing, empty or non-numeric group code becomes 0 instead of aborting the
					' load. For example "abc" gives 0 and "12" gives 12. A value such as "12.5"
					' passes IsNumeric, and CInt then rounds it to the even neighbour, giving 12.
					If IsNumeric(KodZespolu) = False Then
						ZOiSy_Dane.KodZespolu = 0
					Else
						ZOiSy_Dane.KodZespolu = CInt(KodZespolu)
					End If


					ZOiSy_Dane.OpisZespolu = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISZESPOLU", StringComparison.OrdinalIgnoreCase))?.Value
					ZOiSy_Dane.KodKategorii = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKATEGORII", StringComparison.OrdinalIgnoreCase))?.Value
					ZOiSy_Dane.OpisKategorii = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISKATEGORII", StringComparison.OrdinalIgnoreCase))?.Value
					ZOiSy_Dane.KodPodkategorii = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODPODKATEGORII", StringComparison.OrdinalIgnoreCase))?.Value
					ZOiSy_Dane.OpisPodkategorii = ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISPODKATEGORII", StringComparison.OrdinalIgnoreCase))?.Value

					' Every amount in this record goes through JK_CDBL, rather than CDbl, whatever
					' text or absence the element has.
					ZOiSy_Dane.BilansOtwarciaWinien = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "BILANSOTWARCIAWINIEN", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.BilansOtwarciaMa = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "BILANSOTWARCIAMA", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.ObrotyWinien = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OBROTYWINIEN", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.ObrotyMa = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OBROTYMA", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.ObrotyWinienNarast = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OBROTYWINIENNARAST", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.ObrotyMaNarast = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OBROTYMANARAST", StringComparison.OrdinalIgnoreCase))?.Value)

					ZOiSy_Dane.SaldoWinien = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "SALDOWINIEN", StringComparison.OrdinalIgnoreCase))?.Value)
					ZOiSy_Dane.SaldoMa = JK_CDBL(ZOiS.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "SALDOMA", StringComparison.OrdinalIgnoreCase))?.Value)


					' The record is passed on only after all of its fields are filled, so anything
					' stored by ZOiSy_AddNew is complete.
					ZOiSy_AddNew(ZOiSy_Dane)

				Next ZOiS


				'=== SEKCJA Dziennik ===

				For Each Dziennik As XElement In Root.Elements.
				Where(Function(x) String.Equals(x.Name.LocalName, "Dziennik", StringComparison.OrdinalIgnoreCase))

					' Each Dziennik element produces two parallel records from the same values: a
					' journal entry and a KontoZapisNag header. Each value is copied into the
					' second record right after it is read into the first.
					Dim Dzienniki_Dane As New JK_Struktury.JK_JPK_KR_Class.Dziennik_Class
					Dim KontaZapisyNag_Dane As New JK_Struktury.JK_JPK_KR_Class.KontoZapisNag_Class

					' Unlike the group code above, the entry number is converted with no IsNumeric
					' guard. Non-numeric text here throws and stops the whole load.
					Dzienniki_Dane.LpZapisuDziennika = CInt(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "LPZAPISUDZIENNIKA", StringComparison.OrdinalIgnoreCase))?.Value)
					KontaZapisyNag_Dane.LpZapisuDziennika = Dzienniki_Dane.LpZapisuDziennika

					Dzienniki_Dane.NrZapisuDziennika = Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRZAPISUDZIENNIKA", StringComparison.OrdinalIgnoreCase))?.Value
					KontaZapisyNag_Dane.NrZapisuDziennika = Dzienniki_Dane.NrZapisuDziennika

					' Both records receive a checksum computed from the same entry number with the
					' same encoding option, so their CRC values match for the same element.
					Dzienniki_Dane.CRC_Nag = JK_CRC32_Oddaj(Dzienniki_Dane.NrZapisuDziennika, JK_CRC32_Module._Encoding_Enum._Default)
					KontaZapisyNag_Dane.CRC = JK_CRC32_Oddaj(Dzienniki_Dane.NrZapisuDziennika, JK_CRC32_Module._Encoding_Enum._Default)

					' Mid keeps at most the first 20 characters, so a 25-character description is
					' cut to 20. The shortened text is also what the header record receives.
					Dzienniki_Dane.OpisDziennika = Mid(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISDZIENNIKA", StringComparison.OrdinalIgnoreCase))?.Value, 1, 20)
					KontaZapisyNag_Dane.OpisDziennika = Dzienniki_Dane.OpisDziennika

					Dzienniki_Dane.NrDowoduKsiegowego = Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRDOWODUKSIEGOWEGO", StringComparison.OrdinalIgnoreCase))?.Value
					KontaZapisyNag_Dane.NrDowoduKsiegowego = Dzienniki_Dane.NrDowoduKsiegowego

					Dzienniki_Dane.RodzajDowodu = Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "RODZAJDOWODU", StringComparison.OrdinalIgnoreCase))?.Value
					KontaZapisyNag_Dane.RodzajDowodu = Dzienniki_Dane.RodzajDowodu

					Dzienniki_Dane.DataOperacji = CDate(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAOPERACJI", StringComparison.OrdinalIgnoreCase))?.Value)
					KontaZapisyNag_Dane.DataOperacji = Dzienniki_Dane.DataOperacji

					Dzienniki_Dane.DataDowodu = CDate(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATADOWODU", StringComparison.OrdinalIgnoreCase))?.Value)
					KontaZapisyNag_Dane.DataDowodu = Dzienniki_Dane.DataDowodu

					Dzienniki_Dane.DataKsiegowania = CDate(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAKSIEGOWANIA", StringComparison.OrdinalIgnoreCase))?.Value)
					KontaZapisyNag_Dane.DataKsiegowania = Dzienniki_Dane.DataKsiegowania

					Dzienniki_Dane.KodOperatora = Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODOPERATORA", StringComparison.OrdinalIgnoreCase))?.Value
					KontaZapisyNag_Dane.KodOperatora = Dzienniki_Dane.KodOperatora

					Dzienniki_Dane.OpisOperacji = Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISOPERACJI", StringComparison.OrdinalIgnoreCase))?.Value
					KontaZapisyNag_Dane.OpisOperacji = Dzienniki_Dane.OpisOperacji

					' The amount is converted once into a local, so both records get exactly the
					' same Double.
					Dim DziennikKwotaOperacji As Double = JK_CDBL(Dziennik.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DZIENNIKKWOTAOPERACJI", StringComparison.OrdinalIgnoreCase))?.Value)
					Dzienniki_Dane.DziennikKwotaOperacji = DziennikKwotaOperacji
					KontaZapisyNag_Dane.DziennikKwotaOperacji = DziennikKwotaOperacji

					' The journal entry is added before its header twin. Both are added only after
					' every field has been read, so a conversion error leaves neither of them
					' stored.
					Dzienniki_AddNew(Dzienniki_Dane)
					KontaZapisyNag_AddNew(KontaZapisyNag_Dane)

				Next Dziennik


				'=== SEKCJA KontoZapis ===
				For Each KontoZapis As XElement In Root.Elements.
				Where(Function(x) String.Equals(x.Name.LocalName, "KontoZapis", StringComparison.OrdinalIgnoreCase))

					' Each KontoZapis element becomes one posting record with a debit side and a
					' credit side. Code here does not link it to any Dziennik record.
					Dim KontoZapisPozycje_Dane As New JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class

					KontoZapisPozycje_Dane.LpZapisu = CInt(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "LPZAPISU", StringComparison.OrdinalIgnoreCase))?.Value)

					KontoZapisPozycje_Dane.NrZapisu = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRZAPISU", StringComparison.OrdinalIgnoreCase))?.Value
					' This checksum is taken from the posting number, in the same way the journal
					' records are checksummed from their entry number.
					KontoZapisPozycje_Dane.CRC_Nag = JK_CRC32_Oddaj(KontoZapisPozycje_Dane.NrZapisu, JK_CRC32_Module._Encoding_Enum._Default)

					' Replace removes the literal, case-sensitive text NULL wherever it appears.
					' "NULL" becomes an empty string and "201NULL" becomes "201", while "null" is
					' left as it is. The second ?. skips Replace when the element is absent, so
					' the result stays Nothing.
					KontoZapisPozycje_Dane.KodKontaWinien = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKONTAWINIEN", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
					KontoZapisPozycje_Dane.KwotaWinien = JK_CDBL(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KWOTAWINIEN", StringComparison.OrdinalIgnoreCase))?.Value)
					KontoZapisPozycje_Dane.KwotaWinienWaluta = JK_CDBL(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KWOTAWINIENWALUTA", StringComparison.OrdinalIgnoreCase))?.Value)
					KontoZapisPozycje_Dane.KodWalutyWinien = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODWALUTYWINIEN", StringComparison.OrdinalIgnoreCase))?.Value
					KontoZapisPozycje_Dane.OpisZapisuWinien = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISZAPISUWINIEN", StringComparison.OrdinalIgnoreCase))?.Value

					' The credit account code is cleaned the same way as the debit code above, so
					' NULL placeholders on either side end up as empty text.
					KontoZapisPozycje_Dane.KodKontaMa = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKONTAMA", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
					KontoZapisPozycje_Dane.KwotaMa = JK_CDBL(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KWOTAMA", StringComparison.OrdinalIgnoreCase))?.Value)
					KontoZapisPozycje_Dane.KwotaMaWaluta = JK_CDBL(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KWOTAMAWALUTA", StringComparison.OrdinalIgnoreCase))?.Value)
					KontoZapisPozycje_Dane.KodWalutyMa = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODWALUTYMA", StringComparison.OrdinalIgnoreCase))?.Value
					KontoZapisPozycje_Dane.OpisZapisuMa = KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "OPISZAPISUMA", StringComparison.OrdinalIgnoreCase))?.Value

					KontoZapisPozycje_Dane.LpZapisu = CInt(KontoZapis.Elements.
					FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "LpZapisu", StringComparison.OrdinalIgnoreCase))?.Value)

					KontoZapisPozycje_AddNew(KontoZapisPozycje_Dane)

				Next KontoZapis


				' This point is reached only after all three sections have been processed without
				' an exception.
				Return "OK"

			Catch ex As Exception
				' The exception type and stack trace are dropped, so only the message text reaches
				' the caller.
				Return "Błąd struktury XML => " & ex.Message
			End Try

		End Function

#End Region

#End Region

	End Structure
End Class
