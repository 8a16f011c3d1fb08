' Declares plain value-type records grouped under JK_JPK_KR_Class: a header, the submitting
' entity, journal rows with their control totals, account postings split into a header record and
' two-sided lines with their control totals, and a chart-of-accounts entry with its balances. None
' of them has methods, so filling and checking them is left to the code that uses them. Each is a
' Structure, so assigning or passing one copies every field, unset String fields stay Nothing and
' unset Date fields hold Date's default value.
Option Explicit On
Option Infer Off
Imports System
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Partial Public Class JK_Struktury

#Region "Struktury JPK KR"

    Partial Public Structure JK_JPK_KR_Class

        ''' <summary>Przechowuje informację nagłówkową dla podpisu.</summary>
        Public Structure Naglowek_Class
            ''' <summary>Obowiązuje dla JPK_KR(2)</summary>
            Public KodFormularza As String
            ''' <summary>Obowiązuje dla JPK_KR(2)</summary>
            Public WariantFormularza As String
            ''' <summary>
            ''' The summary comments tie only the first two fields to JPK_KR(2); the three Date
            ''' fields below hold midnight of 1 January year 1 until assigned.
            ''' </summary>
            Public CelZlozenia As String
            Public DataWytworzeniaJPK As Date
            Public DataOd As Date
            Public DataDo As Date
            Public DomyslnyKodWaluty As String
            Public KodUrzedu As String
        End Structure

        ''' <summary>Przechowuje informację o podmiocie składającym deklarację.</summary>
        Public Structure Podmiot1_Class
            Public NIP As String
            Public PelnaNazwa As String
            Public REGON As String
            Public KodKraju As String
            Public Wojewodztwo As String
            Public Powiat As String
            Public Gmina As String
            Public Ulica As String
            Public NrDomu As String
            Public NrLokalu As String
            Public Miejscowosc As String
            Public KodPocztowy As String
            Public Poczta As String
        End Structure

        ''' <summary>
        ''' LpZapisuDziennika is an Integer here, while KontoZapisNag_Class has a field of the same
        ''' name typed String, so copying between the two converts the value.
        ''' </summary>
        Public Structure Dziennik_Class
            Public LpZapisuDziennika As Integer
            Public NrZapisuDziennika As String
            Public OpisDziennika As String
            Public NrDowoduKsiegowego As String
            Public RodzajDowodu As String
            Public DataOperacji As Date
            Public DataDowodu As Date
            Public DataKsiegowania As Date
            Public KodOperatora As String
            Public OpisOperacji As String
            ''' <summary>
            ''' The amount is a Double, a binary floating-point type, so a decimal such as 0.1 is
            ''' held only approximately and sums of many rows carry that rounding.
            ''' </summary>
            Public DziennikKwotaOperacji As Double
            Public CRC_Nag As String
        End Structure

        ''' <summary>
        ''' The row count and amount sum are set by whatever code builds the journal; nothing in
        ''' these structures derives them from Dziennik_Class rows.
        ''' </summary>
        Public Structure DziennikCtrl_Class
            Public LiczbaWierszyDziennika As Integer
            Public SumaKwotOperacji As Double
        End Structure

        ''' <summary>
        ''' Matches Dziennik_Class field by field except that LpZapisuDziennika is a String and the
        ''' last field is called CRC instead of CRC_Nag.
        ''' </summary>
        Public Structure KontoZapisNag_Class
            Public LpZapisuDziennika As String
            Public NrZapisuDziennika As String
            Public OpisDziennika As String
            Public NrDowoduKsiegowego As String
            Public RodzajDowodu As String
            Public DataOperacji As Date
            Public DataDowodu As Date
            Public DataKsiegowania As Date
            Public KodOperatora As String
            Public OpisOperacji As String
            Public DziennikKwotaOperacji As Double
            Public CRC As String
        End Structure

        ''' <summary>
        ''' Each line carries two mirrored sides, Winien and Ma, and each side has an account code,
        ''' an amount, an amount in currency, a currency code and a description.
        ''' </summary>
        Public Structure KontoZapisPozycje_Class
            Public LpZapisu As Integer
            Public NrZapisu As String
            Public KodKontaWinien As String
            Public KwotaWinien As Double
            Public KwotaWinienWaluta As Double
            Public KodWalutyWinien As String
            Public OpisZapisuWinien As String
            Public KodKontaMa As String
            Public KwotaMa As Double
            Public KwotaMaWaluta As Double
            Public KodWalutyMa As String
            Public OpisZapisuMa As String

            Public CRC_Nag As String
        End Structure

        ''' <summary>
        ''' One count and one sum per side, kept separately from the lines they describe.
        ''' </summary>
        Public Structure KontoZapisCtrl_Class
            Public LiczbaWierszyKontoZapisj As Integer
            Public SumaWinien As Double
            Public SumaMa As Double
        End Structure

        Public Structure ZOiS_Class
            Public Guid As Guid
            Public KodKonta As String
            Public OpisKonta As String
            Public TypKonta As String

            ''' <summary>
            ''' KodZespolu is an Integer, while every other code in this record is a String.
            ''' </summary>
            Public KodZespolu As Integer
            Public OpisZespolu As String
            Public KodKategorii As String
            Public OpisKategorii As String
            Public KodPodkategorii As String
            Public OpisPodkategorii As String

            Public CRC As String

            ''' <summary>
            ''' BilansOtwarcia, Obroty, ObrotyNarast and Saldo each come as a Winien and Ma pair of
            ''' Doubles; none is computed from another here, so each must be filled on its own.
            ''' </summary>
            Public BilansOtwarciaWinien As Double
            Public BilansOtwarciaMa As Double
            Public ObrotyWinien As Double
            Public ObrotyMa As Double
            Public ObrotyWinienNarast As Double
            Public ObrotyMaNarast As Double
            Public SaldoWinien As Double
            Public SaldoMa As Double
        End Structure

    End Structure

#End Region

End Class
