' Records status messages in a log file and shows them either in TreeView1 or, while the tree is
' hidden, in the TSL_Status label. ZapiszKomunikatDoPlikuTekstowego turns a message into a status
' and the next ID, and queues a separator-delimited line in a shared concurrent queue. A
' background thread started in Load appends that queue to the file in batches, while the same
' entry is posted to the tree. LadujPlikiTekstoweDoTreeView rebuilds the tree from the file,
' grouping entries under header nodes and filtering them by the status chosen with the check
' boxes. Load must run first, because it sets the log path and seeds the ID counter, and
' FormClosing stops the writer thread.
Imports System.IO
Imports System.Runtime.InteropServices

Imports FenmeRia.JK_Form_Status_Local_Module

''' <summary>
''' The queue, the writer thread, its lock and the running flag are Shared, so every instance of the
''' form feeds one queue that one thread drains. The log path and the ID counter live in
''' JK_Form_Status_Local_Module. The public methods touch TreeView1 and the status labels directly,
''' so they have to run on the UI thread.
''' </summary>
Public Class JK_Form_Status_Local
    'Variables
    Public TSL_StatusBledow As New ToolStripStatusLabel With {.Name = "TSL_StatusBledow", .Spring = True, .TextAlign = ContentAlignment.MiddleRight}

    ''' <summary>
    ''' These are the two frames that Timer1_Tick swaps into slot 6 of ListaIkonDrzewa.
    ''' FlagaMiganiaStop records which frame is currently shown.
    ''' </summary>
    Private Icona_Stopy1 As Image
    Private Icona_Stopy2 As Image
    Private FlagaMiganiaStop As Boolean = False

    ''' <summary>
    ''' TV_FIRST (&amp;H1100) plus 44 is the tree view message that sets extended styles.
    ''' TreeView1_HandleCreated sends it with TVS_EX_DOUBLEBUFFER.
    ''' </summary>
    Private Const TVM_SETEXTENDEDSTYLE As Integer = &H1100 + 44
    Private Const TVS_EX_DOUBLEBUFFER As Integer = &H4

    ''' <summary>
    ''' Log folder read in Load. The file path built from it is kept in the module, not here.
    ''' </summary>
    Private FOLDER_DOCELOWY As String = ""
    Private ReadOnly BlokadaPliku As New Object

    ''' <summary>
    ''' Joins the six fields of a log line in this order: ID, time, status, message,
    ''' message-or-header, header. Reading splits on it and uses fields 0, 1, 2, 3 and 5; field 4 is
    ''' written but never read back.
    ''' </summary>
    Private Const SEPARATOR_TEKSTOWY As String = "``"
    ''' <summary>
    ''' Stands in for line breaks so each entry stays on one physical line. Only the message field
    ''' and the header field are turned back on reading.
    ''' </summary>
    Private Const ZNACZNIK_NOWEJ_LINII As String = "##nowalinia##"

    Private kolor_ostrzezen As Color
    Private TSL_StatusBledow_Text As String
    Private TSL_StatusOstrzezen_Text As String
    ''' <summary>
    ''' The slot order is fixed by the Add calls in Load and matches the status numbers.
    ''' PobierzIndeksIkony returns statuses 0 to 6 unchanged and maps -12 to slot 7, so inserting or
    ''' reordering an image changes the icon that every status shows. Slot 6 is replaced at each
    ''' timer tick.
    ''' </summary>
    Private ListaIkonDrzewa As ImageList

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessageTreeView(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ' --- SYSTEM ZAPISU ASYNCHRONICZNEGO (RAM -> Dysk) ---
    Private Shared ReadOnly KolejkaZapisowRAM As New Concurrent.ConcurrentQueue(Of String)
    ''' <summary>
    ''' Created in Load only when no live thread exists, and set back to Nothing in FormClosing.
    ''' Every read and write of this field in those two places happens under BlokadaWatku.
    ''' </summary>
    Private Shared WatekZapisujacyTla As Threading.Thread = Nothing
    Private Shared ReadOnly BlokadaWatku As New Object
    ''' <summary>
    ''' The writer loop runs while this is True or while the queue still holds lines. FormClosing
    ''' clears it and Load sets it again.
    ''' </summary>
    Private Shared CzyAplikacjaPracuje As Boolean = True

    ''' <summary>
    ''' One parsed log line. STAT_Godzina holds the time as fixed-width "yyyy-MM-dd HH:mm:ss" text,
    ''' so sorting these strings sorts the entries by time.
    ''' </summary>
    Public Class JK_Form_Status_Local_Komunikat_Class
        Property STAT_ID As Integer
        Property STAT_Godzina As String
        Property STAT_Status As Integer
        Property STAT_Komunikat As String

        Property STAT_Komunikat_Nag As String
    End Class

    ''' <summary>
    ''' Object-typed view of the module's counter. Set converts with CInt, so the "+= 1" in the
    ''' write method stores an Integer again.
    ''' </summary>
    Public Property OstatnieUzyteID As Object
        Get
            Return JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_OstatnieUzyteID
        End Get
        Set(value As Object)
            JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_OstatnieUzyteID = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Bezpiecznie zatrzymuje wątek zapisujący przy zamykaniu formatki lub aplikacji.
    ''' </summary>
    Private Sub JK_Form_Status_Local_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Zatrzymujemy pętlę nieskończoną we wątku tła
        CzyAplikacjaPracuje = False

        ' Jeśli nasz wątek żyje, dajemy mu 100ms na dokończenie zapisu komunikatów z RAM na dysk
        SyncLock BlokadaWatku
            ' Join(100) returns when the thread ends or after 100 ms. During that wait the loop
            ' may keep appending, because once the flag is cleared it runs until the queue is
            ' empty.
            If WatekZapisujacyTla IsNot Nothing AndAlso WatekZapisujacyTla.IsAlive Then
                WatekZapisujacyTla.Join(100)
                If WatekZapisujacyTla.IsAlive Then
                    Try
                        ' Any exception from Abort is swallowed, so closing continues even on
                        ' runtimes that do not support aborting threads.
                        WatekZapisujacyTla.Abort()
                    Catch
                    End Try
                End If
                ' Clearing the field lets the next Load start a fresh thread.
                WatekZapisujacyTla = Nothing
            End If
        End SyncLock
    End Sub

    Private Sub JK_Form_Status_Local_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Icon = JK_Ikona_Programu

        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap

        SS_Gorny.Visible = True
        SS_Dolny.Visible = True

        TSB_Konfig.Visible = False

        TSSL_Wersja.Visible = False

        ' The label is added to the strip on every Load of this instance.
        SS_Dolny.Items.Add(TSL_StatusBledow)

        kolor_ostrzezen = Color.FromArgb(192, 64, 0)

        TSL_StatusBledow_Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Stwierdzono błędy!")
        TSL_StatusOstrzezen_Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Pojawiły się ostrzeżenia!")

        ' Both blinking frames are composed by JK_Polacz_Image on the same blank base and differ
        ' only in the overlaid resource, so swapping them in slot 6 animates that icon.
        Icona_Stopy1 = JK_Polacz_Image(My.Resources.Puste_16x16, 1, 1, 16, 16, My.Resources.STOPY_16x16, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32)
        Icona_Stopy2 = JK_Polacz_Image(My.Resources.Puste_16x16, 1, 1, 16, 16, My.Resources.STOPY2_16x16, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32)

        Try
            ' The folder comes from Rejestr_Odczytaj_DopiszJezeliNieMa. Its default is the
            ' ApplicationData folder joined with the assembly name plus "_LOG", passed through
            ' JK_LastChar with "\".
            FOLDER_DOCELOWY = Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka do plików LOG", JK_LastChar(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "\"))

            If Not IO.Directory.Exists(FOLDER_DOCELOWY) Then
                IO.Directory.CreateDirectory(FOLDER_DOCELOWY)
            End If

            ' Each character that is invalid in a file name is replaced by "_", so a title "A:B"
            ' gives "A_B" and the title can form part of the log file name.
            Dim KopiaTytulu As String = My.Application.Info.Title
            For Each charNieprawidlowy As Char In IO.Path.GetInvalidFileNameChars()
                KopiaTytulu = KopiaTytulu.Replace(charNieprawidlowy, "_"c)
            Next

            ' The path has the form <folder>\<title>_<STAT_Identyfikator>.log. Lines queued before
            ' the first Load wait in the queue, because the writer thread is started later in this
            ' block.
            JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_SciezkaPlikuLogu = Path.Combine(FOLDER_DOCELOWY, $"{KopiaTytulu}_{Module_Form_Status.STAT_Identyfikator}.log")

            ' If reading fails, this returns 0 and the IDs restart at 1.
            JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_OstatnieUzyteID = PobierzOstatnieUzyteIDZPliku(JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_SciezkaPlikuLogu)

            ListaIkonDrzewa = New Windows.Forms.ImageList
            ' 32x16 matches the 16x32 composites from JK_Polacz_Image. The list scales the system
            ' icons and the plain STOPY resource to this size.
            ListaIkonDrzewa.ImageSize = New Size(32, 16)
            ListaIkonDrzewa.ColorDepth = ColorDepth.Depth32Bit

            ' Slot 0 serves status 0 and also the context entries that filtered views show with
            ' status 0.
            ListaIkonDrzewa.Images.Add(System.Drawing.SystemIcons.Information)
            ' Slots 1, 2 and 3 serve statuses 1 (errors), 2 (warnings) and 3 (#Z entries and
            ' updates).
            ListaIkonDrzewa.Images.Add(JK_Polacz_Image(My.Resources.Puste_16x16, 1, 1, 16, 16, My.Resources.Uwaga_16x16_czerwone, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32))
            ListaIkonDrzewa.Images.Add(JK_Polacz_Image(My.Resources.Puste_16x16, 1, 1, 16, 16, My.Resources.Uwaga_16x16, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32))
            ListaIkonDrzewa.Images.Add(JK_Polacz_Image(My.Resources.Puste_16x16, 1, 1, 16, 16, My.Resources.OK_16x16, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32))
            ' Slot 4 serves status 4, the #N prefix.
            ListaIkonDrzewa.Images.Add(JK_Polacz_Image(My.Resources.Grad_niebieski_Jasny2, 1, 1, 32, 16, My.Resources.ICO_Info_16x16x32bit, 8, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32))
            ' Slot 5 serves status 5, the #R prefix.
            ListaIkonDrzewa.Images.Add(System.Drawing.SystemIcons.Shield)
            ' Slot 6 serves status 6, the #S prefix. Timer1_Tick replaces this image with the two
            ' blinking frames.
            ListaIkonDrzewa.Images.Add(My.Resources.STOPY_16x16)
            ' Slot 7 combines both warning images and shows status -12, the mix of errors and
            ' warnings that propagation produces.
            ListaIkonDrzewa.Images.Add(JK_Polacz_Image(My.Resources.Uwaga_16x16_czerwone, 1, 1, 16, 16, My.Resources.Uwaga_16x16, 16, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x32))

            TreeView1.ImageList = ListaIkonDrzewa

            ' ================================================================================
            ' INICJALIZACJA ASYNCHRONICZNEGO DZIENNIKA - URUCHOMIENIE WĄTKU TŁA
            ' ================================================================================
            CzyAplikacjaPracuje = True
            SyncLock BlokadaWatku
                ' This check stops a second Load, or a second form instance, from starting another
                ' writer while one is alive.
                If WatekZapisujacyTla Is Nothing OrElse Not WatekZapisujacyTla.IsAlive Then
                    WatekZapisujacyTla = New Threading.Thread(AddressOf ProceduraAsynchronicznegoZapisuDyskowego)
                    ' A background thread does not keep the process running after the foreground
                    ' threads end.
                    WatekZapisujacyTla.IsBackground = True
                    WatekZapisujacyTla.Priority = Threading.ThreadPriority.BelowNormal
                    WatekZapisujacyTla.Start()
                End If
            End SyncLock
            ' ================================================================================

        Catch ex As Exception
            ' Any failure in this block skips the steps after it. For example, a folder that
            ' cannot be created leaves the log path unset and the writer thread unstarted.
            MsgBox($"Błąd podczas inicjalizacji formatki i listy ikon (Me.Load): {ex.Message}", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the new entry's ID, so a caller can later pass it to Aktualizuj_Status.
    ''' </summary>
    Public Function ZapiszKomunikatDoPlikuTekstowego(komunikat As String, komunikatNag As String) As Integer

        Dim ID_Wpisu As Integer = 0
        Dim Status_Wpisu As Integer = 0
        Dim Tresc_Komunikatu As String = komunikat
        Dim Tresc_Nag As String = komunikatNag

        ' The first two characters choose the status and are then cut off. For example, "#CDisk
        ' full" gives status 1, the text "Disk full" and one more counted error. Text without a
        ' known prefix keeps status 0 and is stored whole.
        Select Case Mid(Tresc_Komunikatu, 1, 2)
            Case "#Z"
                Status_Wpisu = 3
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)
                ' Only statuses 1 and 2 keep their text in Form_Status_Ostatni_Komunikat; each
                ' other status clears it.
                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

            Case "#N"
                Status_Wpisu = 4
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)
                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

            Case "#R"
                Status_Wpisu = 5
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)
                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

            Case "#S"
                Status_Wpisu = 6
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)
                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

            Case "#C"
                Status_Wpisu = 1
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)

                Module_Form_Status.Form_Status_Bledow += 1
                Module_Form_Status.Form_Status_Ostatni_Komunikat = Tresc_Komunikatu

            Case "#P"
                Status_Wpisu = 2
                Tresc_Komunikatu = Mid(Tresc_Komunikatu, 3)

                Module_Form_Status.Form_Status_Ostrzezen += 1
                Module_Form_Status.Form_Status_Ostatni_Komunikat = Tresc_Komunikatu

            Case Else 'Bez znacznika.
                Status_Wpisu = 0

                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

        End Select

        ' The counter is seeded at Load from the largest ID in the log, so IDs continue across runs.
        ' With an empty file the first ID is 1.
        OstatnieUzyteID += 1
        ID_Wpisu = CInt(OstatnieUzyteID)

        Dim Aktualny_Czas As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' CRLF is replaced before bare LF, because in the other order a CRLF would leave its CR
        ' behind in the line.
        Dim TrescLiniiSanitized As String = Tresc_Komunikatu.Replace(Environment.NewLine, ZNACZNIK_NOWEJ_LINII).Replace(vbLf, ZNACZNIK_NOWEJ_LINII)
        ' Appending "" turns a Nothing header into an empty string, so Replace can be called on
        ' it.
        Dim NagLiniiSanitized As String = (Tresc_Nag & "").Replace(Environment.NewLine, ZNACZNIK_NOWEJ_LINII).Replace(vbLf, ZNACZNIK_NOWEJ_LINII)
        ' Field 4 holds the header when one is given, otherwise the message. The reader skips this
        ' field.
        Dim Caly_Komunikat As String = If(String.IsNullOrEmpty(Tresc_Nag), TrescLiniiSanitized, NagLiniiSanitized)

        ' 1. Składamy wiersz z separatorami i wrzucamy go do kolejki asynchronicznej
        Dim WierszLogu As String = $"{ID_Wpisu}{SEPARATOR_TEKSTOWY}{Aktualny_Czas}{SEPARATOR_TEKSTOWY}{Status_Wpisu}{SEPARATOR_TEKSTOWY}{TrescLiniiSanitized}{SEPARATOR_TEKSTOWY}{Caly_Komunikat}{SEPARATOR_TEKSTOWY}{NagLiniiSanitized}"

        ' The line reaches the file only when the writer thread next drains the queue, about every
        ' 100 ms while it runs.
        KolejkaZapisowRAM.Enqueue(WierszLogu)

        ' 2. Jeśli lista jest widoczna, węzeł dodajemy do drzewa asynchronicznie.
        If TreeView1.Visible Then
            Dim idTemp As Integer = ID_Wpisu, statusTemp As Integer = Status_Wpisu, tresPrimaryTemp As String = Tresc_Komunikatu, tresNagTemp As String = Tresc_Nag
            ' BeginInvoke posts the call to the UI thread and returns at once. The node is added
            ' when the message loop runs, at the latest in the DoEvents below. This needs
            ' TreeView1's handle to exist.
            TreeView1.BeginInvoke(Sub() DynamicznieDodajWezelDoDrzewa(idTemp, statusTemp, tresPrimaryTemp, tresNagTemp))
        End If

        ' Jeżeli pojawił się jakikolwiek błąd lub Ostrzeżenie.
        If Module_Form_Status.Form_Status_Bledow > 0 OrElse Module_Form_Status.Form_Status_Ostrzezen > 0 Then

            ' Errors take precedence over warnings in the label. For example, 0 errors and 2
            ' warnings give the warnings text in orange-brown, with "Ostrzeżeń: 2 ;   Błędów: 0"
            ' on a second line. The counts are module totals that LadujPlikiTekstoweDoTreeView
            ' resets and recounts from the file.
            If Module_Form_Status.Form_Status_Bledow > 0 Then
                Module_Form_Status.Form_Status_Status_Blad = True

                TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Stwierdzono błędy!") & vbCrLf
                TSL_StatusBledow.ForeColor = Color.Red
            Else

                TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Pojawiły się ostrzeżenia!") & vbCrLf
                TSL_StatusBledow.ForeColor = Color.FromArgb(192, 64, 0)
            End If

            TSL_StatusBledow.Text &= $"Ostrzeżeń: {Module_Form_Status.Form_Status_Ostrzezen} ;   Błędów: {Module_Form_Status.Form_Status_Bledow}"

        End If

        ' While the tree is shown, the label is hidden. While the tree is hidden, the label
        ' carries the newest message, with the header first when there is one.
        If TreeView1.Visible Then
            If TSL_Status.Visible Then
                TSL_Status.Visible = False
            End If
        Else
            If Not TSL_Status.Visible Then
                TSL_Status.Visible = True
            End If

            If Not IsNothing(Tresc_Nag) AndAlso Tresc_Nag <> "" Then
                TSL_Status.Text = Tresc_Nag & vbCrLf & Tresc_Komunikatu
            Else
                TSL_Status.Text = Tresc_Komunikatu
            End If

        End If

        ' Runs pending UI messages, including the posted node, before returning. This keeps the
        ' display current while messages come from long work on the UI thread.
        Application.DoEvents()

        Return ID_Wpisu

    End Function

    ''' <summary>
    ''' Wątek tła zapisujący komunikaty z kolejki RAM do pliku logu bez dotykania UI.
    ''' </summary>
    Private Shared Sub ProceduraAsynchronicznegoZapisuDyskowego()
        ' Holds one batch and is reused on each pass.
        Dim listaMiesiejsca As New List(Of String)

        ' After the flag is cleared, the loop keeps going until the queue is empty and skips the
        ' sleep, so pending lines are flushed without pauses.
        While CzyAplikacjaPracuje OrElse Not KolejkaZapisowRAM.IsEmpty
            Try
                Dim wpisRAM As String = ""

                ' Opróżniamy kolejkę z tekstów - zbieramy je w jedną listę w RAM
                While KolejkaZapisowRAM.TryDequeue(wpisRAM)
                    listaMiesiejsca.Add(wpisRAM)
                    ' Exit While leaves only the dequeue loop. The rest of the queue is taken on
                    ' the next pass.
                    If listaMiesiejsca.Count >= 1000 Then Exit While 'Najwyżej 1000 komunikatów w jednej paczce zapisu.
                End While

                If listaMiesiejsca.Count > 0 Then
                    ' The path is read from the module on each pass.
                    Dim sciezkaPliku As String = JK_Form_Status_Local_Module_SciezkaPlikuLogu

                    ' When the path is empty, the batch is cleared without being written.
                    If Not String.IsNullOrEmpty(sciezkaPliku) Then

                        ' Strumień Append (dopisz na bieżąco do pliku LOG).
                        Using writer As New IO.StreamWriter(sciezkaPliku, True, System.Text.Encoding.UTF8)
                            ' The file is opened in append mode once per batch and closed by
                            ' Using. It stays closed between batches, so readers that open it with
                            ' FileShare.ReadWrite are not blocked.
                            For Each komunikatDoZapisu As String In listaMiesiejsca
                                writer.WriteLine(komunikatDoZapisu)
                            Next
                        End Using

                    End If

                    ' Cleared only after the write completes. If an exception leaves the Using,
                    ' the lines stay in the list and are written on the next pass, after the 50 ms
                    ' pause.
                    listaMiesiejsca.Clear()
                End If

                ' The sleep runs only while the form runs, which limits writes to about ten
                ' batches a second.
                If CzyAplikacjaPracuje Then Threading.Thread.Sleep(100)

            Catch
                Threading.Thread.Sleep(50)
            End Try
        End While
    End Sub

    ' ================================================================================
    ' PRYWATNA FUNKCJA-POMOCNICZA #1: Mapowanie statusu na indeks ImageList
    ' ================================================================================
    Private Function PobierzIndeksIkony(status As Integer) As Integer
        ' Przyporządkowanie statusu do indeksu na liście ImageList zgodnie z kolejnością dodawania w JK_Form_Status_Local_Load
        If status = -12 Then Return 7
        ' Statuses 0 to 6 are their own slot numbers; for example, status 6 shows the blinking
        ' slot 6. Any other value is also returned unchanged.
        Return status
    End Function

    ' ================================================================================
    ' PRYWATNA FUNKCJA-POMOCNICZA #2: Dynamiczne dodawanie węzła do drzewa bez przeładowywania całości listy
    ' ================================================================================
    Private Sub DynamicznieDodajWezelDoDrzewa(id As Integer, status As Integer, komunikat As String, komunikatNag As String)
        ' The node shows the message, or the header when the message is empty. Unlike nodes loaded
        ' from the file, it has no time prefix.
        Dim komunikatFinal As String = If(String.IsNullOrEmpty(komunikat), komunikatNag, komunikat)
        ' Name carries the ID, so Aktualizuj_Status can find the node with Nodes.Find. Tag carries
        ' the status that PropagujStatusWGorePnia reads.
        Dim noweWezel As New TreeNode() With {.Name = id.ToString(), .Text = komunikatFinal, .Tag = status}

        Dim idxIkony As Integer = PobierzIndeksIkony(status)
        noweWezel.ImageIndex = idxIkony
        noweWezel.SelectedImageIndex = idxIkony

        ' KLUCZOWY ELEMENT: Nakładanie koloru po wygenerowaniu w locie
        UstawKolorWezla(noweWezel, status)

        ' Wstawianie do korzenia lub grupy
        If String.IsNullOrEmpty(komunikatNag) Then
            TreeView1.Nodes.Add(noweWezel)
        Else
            ' The header is looked up by text across the whole tree. If two nodes share that text,
            ' the new entry goes under the one found first in depth-first order.
            Dim wezelNag As TreeNode = ZnajdzWezelPoTekscie(TreeView1.Nodes, komunikatNag)

            If wezelNag IsNot Nothing Then
                wezelNag.Nodes.Add(noweWezel)
                ' Propagacja statusu w górę drzewa
                PropagujStatusWGorePnia(noweWezel)
            Else
                ' When no node matches the header, the entry goes to the root instead of under a
                ' new group.
                TreeView1.Nodes.Add(noweWezel)
            End If
        End If

        ' EnsureVisible expands the ancestors that propagation just collapsed and scrolls to the
        ' new node.
        noweWezel.EnsureVisible()
        TreeView1.SelectedNode = noweWezel
    End Sub

    ' Rekurencyjne wyszukiwanie liścia lub grupy po tekście
    ' A node loaded from the file or updated shows its text after a "[yyyy-MM-dd HH:mm:ss] "
    ' prefix; the text after the prefix is matched too.
    Private Function ZnajdzWezelPoTekscie(nodes As TreeNodeCollection, tekstDoZnalezienia As String) As TreeNode
        ' Pre-order walk: each node is tested before its children, and the first hit ends the
        ' search. One call may therefore visit every node.
        For Each wezel As TreeNode In nodes
            ' The prefix is cut after the first "] ", so "[t] Copy" matches "Copy" and "[t] a] b"
            ' matches "a] b".
            If wezel.Text = tekstDoZnalezienia OrElse (wezel.Text.StartsWith("[") AndAlso wezel.Text.Contains("] ") AndAlso wezel.Text.Substring(wezel.Text.IndexOf("] ") + 2) = tekstDoZnalezienia) Then
                Return wezel
            End If
            Dim znaleziony As TreeNode = ZnajdzWezelPoTekscie(wezel.Nodes, tekstDoZnalezienia)
            If znaleziony IsNot Nothing Then Return znaleziony
        Next
        Return Nothing
    End Function

    ' Propagacja statusu węzła w górę do kolejnych rodziców
    Private Sub PropagujStatusWGorePnia(wezelStartowy As TreeNode)
        ' Tag must already hold an Integer. Each node built in this form is given one.
        Dim currentStatus As Integer = CInt(wezelStartowy.Tag)

        ' Only statuses 1, 2 and 3 start a walk up the tree; any other status leaves the ancestors
        ' as they are.
        If Not (currentStatus = 1 OrElse currentStatus = 2 OrElse currentStatus = 3) Then
            Return
        End If

        ' Each step computes the parent's new status from the child's status and the parent's old
        ' status. The walk then moves up and treats that new status as the child's at the next
        ' level, so each ancestor up to the root is rewritten and collapsed.
        While wezelStartowy.Parent IsNot Nothing
            Dim parent As TreeNode = wezelStartowy.Parent
            ' A parent without a Tag counts as 0.
            Dim currentParentStatus As Integer = If(parent.Tag IsNot Nothing, CInt(parent.Tag), 0)

            Dim newStatus As Integer = currentParentStatus
            ' An error under a parent that holds a warning or a mix gives -12; under any other
            ' parent it gives 1. For example, an error under parent 0 under grandparent 2 turns
            ' the parent to 1 and the grandparent to -12.
            If currentStatus = 1 Then
                If currentParentStatus = 2 OrElse currentParentStatus = -12 Then
                    newStatus = -12
                Else
                    newStatus = 1
                End If
            ElseIf currentStatus = 2 Then
                ' A warning combines with an error or a mix into -12, and replaces 0 or 3 with 2.
                ' Any other parent status, such as 4, stays unchanged.
                If currentParentStatus = 1 OrElse currentParentStatus = -12 Then
                    newStatus = -12
                ElseIf currentParentStatus = 3 OrElse currentParentStatus = 0 Then
                    newStatus = 2
                End If
            ElseIf currentStatus = -12 Then
                ' This branch is reachable only from the second level up, after a parent has
                ' become -12.
                newStatus = -12
            ElseIf currentStatus = 3 Then
                ' Status 3 replaces a parent status only when it is 0 or 6; a parent that already
                ' holds an error or a warning keeps it.
                If currentParentStatus = 0 Then newStatus = 3
                If currentParentStatus = 6 Then newStatus = 3
            End If

            ' Tag, icon and colors are rewritten even when the status did not change. Once a level
            ' holds a status outside 1, 2, 3 and -12, such as 4, no branch applies further up. The
            ' higher ancestors then keep their statuses but are still collapsed and recolored.
            parent.Tag = newStatus
            Dim idx As Integer = PobierzIndeksIkony(newStatus)
            parent.ImageIndex = idx
            parent.SelectedImageIndex = idx

            ' Collapsing hides the children of each ancestor passed. DynamicznieDodajWezelDoDrzewa
            ' reopens the path to its new node with EnsureVisible.
            parent.Collapse()

            UstawKolorWezla(parent, newStatus)

            wezelStartowy = parent
            currentStatus = newStatus
        End While
    End Sub

    ''' <summary>
    ''' statusFiltra is -1 for all entries, 1 or 2 for a single status, or -12 for errors and
    ''' warnings together.
    ''' </summary>
    Public Sub LadujPlikiTekstoweDoTreeView(statusFiltra As Integer)
        ' The counts are reset and then recounted from every line, whatever the filter, so later
        ' writes add to totals taken from the file.
        Module_Form_Status.Form_Status_Bledow = 0
        Module_Form_Status.Form_Status_Ostrzezen = 0
        Module_Form_Status.Form_Status_Ostatni_Komunikat = ""

        ' Each exit path below ends this BeginUpdate with EndUpdate.
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()

        ' A missing file leaves an empty tree.
        If Not IO.File.Exists(JK_Form_Status_Local_Module_SciezkaPlikuLogu) Then
            TreeView1.EndUpdate()
            Exit Sub
        End If

        Dim separator As String() = {SEPARATOR_TEKSTOWY}
        Dim wiersze As New List(Of JK_Form_Status_Local_Komunikat_Class)

        ' ================================================================================
        ' ODCZYT PLIKU LOGU
        ' ================================================================================
        Try
            ' FileShare.ReadWrite lets the writer thread keep appending while the file is read.
            Using fs As New FileStream(JK_Form_Status_Local_Module_SciezkaPlikuLogu, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using czytnik As New StreamReader(fs, System.Text.Encoding.UTF8)
                    While Not czytnik.EndOfStream
                        Dim rawLine As String = czytnik.ReadLine()
                        If String.IsNullOrWhiteSpace(rawLine) Then Continue While

                        ' StringSplitOptions.None keeps empty fields, so field positions stay
                        ' fixed. A line with fewer than six fields, or with a non-numeric ID or
                        ' status, throws during conversion, and the Catch ends the whole load
                        ' after showing a message.
                        Dim cz As String() = rawLine.Split(separator, StringSplitOptions.None)
                        ' Markers in the message and the header are turned back into line breaks.
                        Dim obiektKomunikat As New JK_Form_Status_Local_Komunikat_Class With {
                            .STAT_ID = cz(0),
                            .STAT_Godzina = cz(1),
                            .STAT_Status = cz(2),
                            .STAT_Komunikat = cz(3).Replace(ZNACZNIK_NOWEJ_LINII, Environment.NewLine), .STAT_Komunikat_Nag = cz(5).Replace(ZNACZNIK_NOWEJ_LINII, Environment.NewLine)
                        }

                        ' Zliczanie błędów i ostrzeżeń
                        Select Case obiektKomunikat.STAT_Status
                            ' When several lines are counted, the last one in file order sets
                            ' Form_Status_Ostatni_Komunikat.
                            Case 1
                                Module_Form_Status.Form_Status_Bledow += 1
                                Module_Form_Status.Form_Status_Ostatni_Komunikat = obiektKomunikat.STAT_Komunikat
                            Case 2
                                Module_Form_Status.Form_Status_Ostrzezen += 1
                                Module_Form_Status.Form_Status_Ostatni_Komunikat = obiektKomunikat.STAT_Komunikat
                        End Select

                        wiersze.Add(obiektKomunikat)
                    End While
                End Using
            End Using
        Catch ex As Exception
            MsgBox($"Błąd odczytu pliku logu: {ex.Message}", MsgBoxStyle.Critical)
            TreeView1.EndUpdate()
            Exit Sub
        End Try

        ' OrderBy is a stable sort, so entries from the same second keep their file order.
        Dim wierszeSorted As List(Of JK_Form_Status_Local_Komunikat_Class) = wiersze.OrderBy(Function(x) x.STAT_Godzina).ToList()

        ' Keyed by ID, so a later line with the same ID replaces an earlier one. A line from
        ' Aktualizuj_Status carries the update time and sorts after the original, so it wins. For
        ' example, ID 7 written with status 0 and later updated appears once, with status 3 and
        ' the new text.
        Dim komunikaty As New Dictionary(Of Integer, JK_Form_Status_Local_Komunikat_Class)

        ' Filtr -1 = wszystkie wpisy.
        If statusFiltra = -1 Then

            For Each wiersz In wierszeSorted
                komunikaty(wiersz.STAT_ID) = wiersz
            Next
        Else

            ' Groups entries by the text their node would show: the message, or the header when
            ' the message is empty. Looking up a header text here then yields the entries that
            ' could act as that header's group node.
            Dim grupyKomunikatow As New Dictionary(Of String, List(Of JK_Form_Status_Local_Komunikat_Class))
            For Each wiersz In wierszeSorted
                Dim komunikatKey As String = If(String.IsNullOrEmpty(wiersz.STAT_Komunikat), wiersz.STAT_Komunikat_Nag, wiersz.STAT_Komunikat)
                If Not grupyKomunikatow.ContainsKey(komunikatKey) Then
                    grupyKomunikatow.Add(komunikatKey, New List(Of JK_Form_Status_Local_Komunikat_Class))
                End If
                grupyKomunikatow(komunikatKey).Add(wiersz)
            Next

            ' 1. Pobieramy ID wpisów o wybranym statusie oraz ID ich nagłówków grup.
            ' Filtr -12 obejmuje błędy i ostrzeżenia.
            Dim idsDoPokazania As New HashSet(Of Integer)
            For Each itemGen In wierszeSorted
                ' Filter -12 accepts statuses 1, 2 and -12; any other filter needs an exact match.
                Dim czyTenSamStatus As Boolean = If(statusFiltra = -12, (itemGen.STAT_Status = 1 OrElse itemGen.STAT_Status = 2 OrElse itemGen.STAT_Status = -12), (itemGen.STAT_Status = statusFiltra))

                If czyTenSamStatus Then
                    idsDoPokazania.Add(itemGen.STAT_ID)
                    ' Adds the group node the entry would sit under. Among entries with the
                    ' header's text and a lower ID, that is the one with the latest time.
                    If Not String.IsNullOrEmpty(itemGen.STAT_Komunikat_Nag) AndAlso grupyKomunikatow.ContainsKey(itemGen.STAT_Komunikat_Nag) Then
                        ' Pobieramy najnowszy wcześniejszy nagłówek grupy.
                        Dim resztyGrupy = grupyKomunikatow(itemGen.STAT_Komunikat_Nag).Where(Function(x) x.STAT_ID < itemGen.STAT_ID)
                        Dim finalGrupy = resztyGrupy.OrderByDescending(Function(x) x.STAT_Godzina).FirstOrDefault()
                        If finalGrupy IsNot Nothing Then idsDoPokazania.Add(finalGrupy.STAT_ID)
                    End If
                End If
            Next

            ' 2. Od końca listy dodajemy nagłówki grup dla wpisów już widocznych.
            For i As Integer = wierszeSorted.Count - 1 To 0 Step -1
                ' The backward walk adds the group of each entry already chosen, including groups
                ' added in step 1. A group entry has a lower ID and usually sorts earlier, so the
                ' walk reaches it after the entry that added it and then adds that group's own
                ' group. For example, C under B under A pulls in A.
                Dim wiersz = wierszeSorted(i)
                Dim komunikatKey As String = If(String.IsNullOrEmpty(wiersz.STAT_Komunikat), wiersz.STAT_Komunikat_Nag, wiersz.STAT_Komunikat)

                If idsDoPokazania.Contains(wiersz.STAT_ID) AndAlso Not String.IsNullOrEmpty(wiersz.STAT_Komunikat_Nag) AndAlso grupyKomunikatow.ContainsKey(wiersz.STAT_Komunikat_Nag) Then

                    Dim resztyGrupy = grupyKomunikatow(wiersz.STAT_Komunikat_Nag).Where(Function(x) x.STAT_ID < wiersz.STAT_ID)
                    Dim finalGrupy = resztyGrupy.OrderByDescending(Function(x) x.STAT_Godzina).FirstOrDefault()

                    If finalGrupy IsNot Nothing Then
                        idsDoPokazania.Add(finalGrupy.STAT_ID)
                    End If
                End If
            Next

            ' 3. Dodajemy wpisy o wybranym statusie, których nagłówek grupy jest widoczny.
            For i As Integer = 0 To wierszeSorted.Count - 1
                Dim wiersz = wierszeSorted(i)

                If Not String.IsNullOrEmpty(wiersz.STAT_Komunikat_Nag) AndAlso grupyKomunikatow.ContainsKey(wiersz.STAT_Komunikat_Nag) Then
                    Dim resztyGrupy = grupyKomunikatow(wiersz.STAT_Komunikat_Nag).Where(Function(x) x.STAT_ID < wiersz.STAT_ID)
                    Dim finalGrupy = resztyGrupy.OrderByDescending(Function(x) x.STAT_Godzina).FirstOrDefault()

                    If finalGrupy IsNot Nothing AndAlso idsDoPokazania.Contains(finalGrupy.STAT_ID) Then

                        Dim czyChronionyStatus As Boolean = If(statusFiltra = -12, (wiersz.STAT_Status = 1 OrElse wiersz.STAT_Status = 2 OrElse wiersz.STAT_Status = -12), (wiersz.STAT_Status = statusFiltra))

                        If czyChronionyStatus Then
                            idsDoPokazania.Add(wiersz.STAT_ID)
                        End If
                    End If
                End If
            Next

            ' Budowa słownika wpisów do wyświetlenia
            For Each wiersz In wierszeSorted
                If idsDoPokazania.Contains(wiersz.STAT_ID) Then
                    ' Chosen entries whose status fails the filter are group nodes brought in for
                    ' context.
                    Dim czyFinalnyAkceptator As Boolean = If(statusFiltra = -12, (wiersz.STAT_Status <> 1 AndAlso wiersz.STAT_Status <> 2 AndAlso wiersz.STAT_Status <> -12), (wiersz.STAT_Status <> statusFiltra))

                    If czyFinalnyAkceptator Then
                        ' Wpisy o innym statusie pokazujemy jako informacyjne (status 0).
                        Dim tlo As New JK_Form_Status_Local_Komunikat_Class With {
                            .STAT_ID = wiersz.STAT_ID,
                            .STAT_Godzina = wiersz.STAT_Godzina,
                            .STAT_Status = 0,
                            .STAT_Komunikat = wiersz.STAT_Komunikat, .STAT_Komunikat_Nag = wiersz.STAT_Komunikat_Nag
                        }
                        ' A copy with status 0 is stored, so the original row keeps its status.
                        ' The node then shows the slot 0 icon and default colors, for example a #Z
                        ' group above an error in the errors view.
                        komunikaty(wiersz.STAT_ID) = tlo
                    Else
                        komunikaty(wiersz.STAT_ID) = wiersz
                    End If
                End If
            Next
        End If
        ' ================================================================================

        ' Budowa drzewa
        Dim sortedKomunikaty As List(Of JK_Form_Status_Local_Komunikat_Class) = komunikaty.Values.OrderBy(Function(x) x.STAT_Godzina).ToList()
        Dim listaGrupNowychNaTeraz As New List(Of TreeNode)
        ' Maps display text, without the time prefix, to the newest node with that text. An entry
        ' therefore lands under the latest earlier node whose text equals its header.
        Dim mapaNazwWezlow As New Dictionary(Of String, TreeNode)

        ' Dictionary order is not guaranteed, so the nodes are built from the time-sorted list
        ' made just above.
        For Each wiersz In sortedKomunikaty
            Dim tekstWezla As String = If(String.IsNullOrEmpty(wiersz.STAT_Komunikat), wiersz.STAT_Komunikat_Nag, wiersz.STAT_Komunikat)
            Dim sformatowanyKomunikatDoWyswietlenia As String = $"[{wiersz.STAT_Godzina}] {tekstWezla}"

            Dim wezel As New TreeNode(sformatowanyKomunikatDoWyswietlenia) With {.Name = wiersz.STAT_ID.ToString(), .Tag = wiersz.STAT_Status}
            Dim idxIkony As Integer = PobierzIndeksIkony(wiersz.STAT_Status)
            wezel.ImageIndex = idxIkony
            wezel.SelectedImageIndex = idxIkony

            UstawKolorWezla(wezel, wiersz.STAT_Status)

            ' An entry with no message or no header becomes a root node.
            If String.IsNullOrEmpty(wiersz.STAT_Komunikat) OrElse String.IsNullOrEmpty(wiersz.STAT_Komunikat_Nag) Then
                TreeView1.Nodes.Add(wezel)
                mapaNazwWezlow(tekstWezla) = wezel
            Else
                Dim wezelGrupy As TreeNode = Nothing
                If mapaNazwWezlow.ContainsKey(wiersz.STAT_Komunikat_Nag) Then
                    wezelGrupy = mapaNazwWezlow(wiersz.STAT_Komunikat_Nag)
                End If

                If wezelGrupy IsNot Nothing Then
                    wezelGrupy.Nodes.Add(wezel)
                    ' Nodes placed under a group are collected and propagated only after the loop,
                    ' when all their ancestors exist.
                    listaGrupNowychNaTeraz.Add(wezel)
                Else
                    ' When no earlier node has the header's text, the entry sits at the root.
                    TreeView1.Nodes.Add(wezel)
                End If
                mapaNazwWezlow(tekstWezla) = wezel
            End If
        Next

        ' Propagacja statusów w górę drzewa
        For Each item In listaGrupNowychNaTeraz : PropagujStatusWGorePnia(item) : Next
        ' Propagation collapsed each group that received a child, so the rebuilt tree starts with
        ' those groups closed.
        TreeView1.EndUpdate()
    End Sub

    ' Kolorowanie węzła według statusu
    Private Sub UstawKolorWezla(wezel As TreeNode, status As Integer)
        ' -12 gets orange-red with white text, 1 red tones, 2 yellow and brown, and 3 green. Any
        ' other status gets Color.Empty, which gives the node the tree's own colors.
        Select Case status
            Case -12
                wezel.BackColor = Color.OrangeRed
                wezel.ForeColor = Color.White
            Case 1
                wezel.BackColor = Color.LightCoral
                wezel.ForeColor = Color.DarkRed
            Case 2
                wezel.BackColor = Color.LightYellow
                wezel.ForeColor = Color.Brown
            Case 3
                wezel.BackColor = Color.LightGreen
                wezel.ForeColor = Color.Green
            Case Else
                wezel.BackColor = Color.Empty
                wezel.ForeColor = Color.Empty
        End Select
    End Sub

    ''' <summary>
    ''' Each tick swaps slot 6 between the two frames, so nodes with status 6 blink. Nothing happens
    ''' until Load has built both frames.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Icona_Stopy1 Is Nothing OrElse Icona_Stopy2 Is Nothing Then Exit Sub
        FlagaMiganiaStop = Not FlagaMiganiaStop
        If FlagaMiganiaStop Then
            ListaIkonDrzewa.Images(6) = Icona_Stopy2
        Else
            ListaIkonDrzewa.Images(6) = Icona_Stopy1
        End If

        ' Invalidate repaints the tree, so the swapped image shows on the existing nodes.
        TreeView1.Invalidate()
    End Sub

    ''' <summary>
    ''' The style is applied each time the handle is created, because a recreated handle does not
    ''' keep it.
    ''' </summary>
    Private Sub TreeView1_HandleCreated(sender As Object, e As EventArgs) Handles TreeView1.HandleCreated
        ' Nakłada podwójne buforowanie, by zniwelować drganie ekranu
        Dim dwubuf As New IntPtr(TVS_EX_DOUBLEBUFFER)
        ' wParam is the mask and lParam the value, so passing the flag in both turns on double
        ' buffering only.
        SendMessageTreeView(TreeView1.Handle, TVM_SETEXTENDEDSTYLE, dwubuf, dwubuf)
    End Sub

    ''' <summary>
    ''' BeginUpdate stops redrawing during the collapse, and Finally always ends it, even after an
    ''' exception.
    ''' </summary>
    Private Sub Button_ZwinAll_Click(sender As Object, e As EventArgs) Handles Button_ZwinAll.Click
        ' Zwijanie z wyłączeniem rysowania
        TreeView1.BeginUpdate()
        Try
            TreeView1.CollapseAll()
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub

    Private Sub Button_RozwinAll_Click(sender As Object, e As EventArgs) Handles Button_RozwinAll.Click
        ' Rozwijanie z wyłączeniem rysowania
        TreeView1.BeginUpdate()
        Try
            TreeView1.ExpandAll()
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Odczytuje największe ID z pliku logu (z ponowieniami przy blokadzie pliku).
    ''' </summary>
    Public Function PobierzOstatnieUzyteIDZPliku(pelnaSciezkaPliku As String) As Integer

        ' Returns the largest ID found. It returns 0 for a missing or empty file, for any
        ' exception other than IOException, and after ten attempts that all fail on a locked file.
        Dim ostatnieID As Integer = 0

        If Not IO.File.Exists(pelnaSciezkaPliku) Then
            Return 0
        End If

        Dim maxProby As Integer = 10
        Dim ktoraProba As Integer = 0
        Dim odczytaneID As Boolean = False
        Dim ostatniBlad As Exception = Nothing

        ' Makes up to 10 tries, 100 ms apart, when an IOException occurs, with no sleep after the
        ' last one. A locked file can therefore hold up the caller for about 0.9 s plus the time
        ' of the attempts.
        While ktoraProba < maxProby AndAlso Not odczytaneID

            Try
                ktoraProba += 1

                ' FileShare.ReadWrite lets the file be read while another process holds it open
                ' for writing.
                Using fs As New FileStream(pelnaSciezkaPliku, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                    If fs.Length = 0 Then
                        ostatnieID = 0
                        odczytaneID = True
                        Exit While
                    End If

                    ' Every line is read and the largest ID kept, because a line written by
                    ' Aktualizuj_Status reuses an older ID and may be the last one.
                    Using czytnik As New StreamReader(fs, System.Text.Encoding.UTF8)

                        Dim zawartoscLinii As String = czytnik.ReadLine()
                        While zawartoscLinii IsNot Nothing

                            Dim indexSeparatora As Integer = zawartoscLinii.IndexOf(SEPARATOR_TEKSTOWY)

                            ' The ID must be the non-empty text before the first separator. Lines
                            ' without a numeric ID are skipped.
                            Dim potencjalneID As Integer
                            ' indexSeparatora > 0 rejects an empty ID: "12``..." yields 12, while
                            ' "``x" and "abc``x" are skipped.
                            If indexSeparatora > 0 AndAlso Integer.TryParse(zawartoscLinii.Substring(0, indexSeparatora), potencjalneID) Then
                                ostatnieID = Math.Max(ostatnieID, potencjalneID)
                            End If

                            zawartoscLinii = czytnik.ReadLine()
                        End While
                        odczytaneID = True

                    End Using

                End Using

            Catch ex As IO.IOException

                ostatniBlad = ex
                If ktoraProba < maxProby Then Threading.Thread.Sleep(100)

            Catch ex As Exception

                ' Any exception other than IOException ends the retries at once with 0 and no
                ' message.
                ostatniBlad = ex
                ostatnieID = 0
                odczytaneID = True  ' Przerywamy pętlę, bo to nie jest problem blokady ale ogólny błąd logiki.

            End Try

        End While

        ' Reached only when every try failed with an IOException.
        If Not odczytaneID AndAlso ostatniBlad IsNot Nothing Then
            MsgBox($"Nie można odczytać licznika ID. Plik logu jest zablokowany.{Environment.NewLine}Szczegóły: {ostatniBlad.Message}", MsgBoxStyle.Exclamation)
            Return 0
        End If

        Return ostatnieID

    End Function

    ''' <summary>
    ''' Unchecking the last checked box re-checks "show all", which reloads everything. The Checked
    ''' changes below raise the other boxes' handlers in turn; with "show all" checked they reload
    ''' nothing.
    ''' </summary>
    Private Sub CheckBox_PokazAll_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_PokazAll.CheckedChanged
        If CheckBox_PokazAll.Checked Then
            CheckBox_PokazBledy.Checked = False
            CheckBox_PokazOstrzezenia.Checked = False

            LadujPlikiTekstoweDoTreeView(-1)
        End If

        If Not CheckBox_PokazAll.Checked And Not CheckBox_PokazBledy.Checked And Not CheckBox_PokazOstrzezenia.Checked Then
            CheckBox_PokazAll.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Checking errors unchecks "show all" first; that box's handler then does nothing, because
    ''' this box is already checked. The load uses -12 when warnings are also checked, otherwise 1.
    ''' Unchecking errors while warnings stay checked reloads with 2.
    ''' </summary>
    Private Sub CheckBox_PokazBledy_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_PokazBledy.CheckedChanged
        If CheckBox_PokazBledy.Checked Then
            CheckBox_PokazAll.Checked = False

            If CheckBox_PokazOstrzezenia.Checked Then
                LadujPlikiTekstoweDoTreeView(-12)
            Else
                LadujPlikiTekstoweDoTreeView(1)
            End If
        ElseIf CheckBox_PokazOstrzezenia.Checked AndAlso Not CheckBox_PokazAll.Checked Then
            LadujPlikiTekstoweDoTreeView(2)
        End If

        If Not CheckBox_PokazAll.Checked And Not CheckBox_PokazBledy.Checked And Not CheckBox_PokazOstrzezenia.Checked Then
            CheckBox_PokazAll.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the errors handler with the roles swapped. For example, checking warnings while
    ''' errors is checked loads -12, and unchecking warnings with errors still checked reloads with
    ''' 1.
    ''' </summary>
    Private Sub CheckBox_PokazOstrzezenia_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_PokazOstrzezenia.CheckedChanged
        If CheckBox_PokazOstrzezenia.Checked Then
            CheckBox_PokazAll.Checked = False

            If CheckBox_PokazBledy.Checked Then
                LadujPlikiTekstoweDoTreeView(-12)
            Else
                LadujPlikiTekstoweDoTreeView(2)
            End If
        ElseIf CheckBox_PokazBledy.Checked AndAlso Not CheckBox_PokazAll.Checked Then
            LadujPlikiTekstoweDoTreeView(1)
        End If

        If Not CheckBox_PokazAll.Checked And Not CheckBox_PokazBledy.Checked And Not CheckBox_PokazOstrzezenia.Checked Then
            CheckBox_PokazAll.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Hiding the list stops new nodes and sends messages to TSL_Status instead. Showing it reloads
    ''' from the file, because entries written while it was hidden never reached the tree.
    ''' </summary>
    Private Sub Button_Ukryj_Pokaz_Click(sender As Object, e As EventArgs) Handles Button_Ukryj_Pokaz.Click
        If TreeView1.Visible Then
            TreeView1.Visible = False
            Button_ZwinAll.Visible = False
            Button_RozwinAll.Visible = False
            CheckBox_PokazAll.Visible = False
            CheckBox_PokazBledy.Visible = False
            CheckBox_PokazOstrzezenia.Visible = False

            Button_Ukryj_Pokaz.Image = My.Resources.Rozwin_16x16
        Else
            TreeView1.Visible = True

            Button_ZwinAll.Visible = True
            Button_RozwinAll.Visible = True

            CheckBox_PokazAll.Visible = True
            CheckBox_PokazBledy.Visible = True
            CheckBox_PokazOstrzezenia.Visible = True

            Button_Ukryj_Pokaz.Image = My.Resources.Zwin_16x16

            ' "Show all" is checked first, then errors alone, then warnings alone. -12 is used when
            ' errors and warnings are both checked, or none is.
            If CheckBox_PokazAll.Checked Then
                LadujPlikiTekstoweDoTreeView(-1)

            ElseIf CheckBox_PokazBledy.Checked AndAlso Not CheckBox_PokazOstrzezenia.Checked Then
                LadujPlikiTekstoweDoTreeView(1)

            ElseIf CheckBox_PokazOstrzezenia.Checked AndAlso Not CheckBox_PokazBledy.Checked Then
                LadujPlikiTekstoweDoTreeView(2)
            Else
                LadujPlikiTekstoweDoTreeView(-12)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the same controls as the toggle button and sets the same image. When the list is
    ''' already hidden, nothing changes.
    ''' </summary>
    Public Sub Form_Status_Ukryj_Liste()

        JK_Czy_Demo_DLL("Ukryj_Liste")

        If TreeView1.Visible Then

            TreeView1.Visible = False
            Button_ZwinAll.Visible = False
            Button_RozwinAll.Visible = False
            CheckBox_PokazAll.Visible = False
            CheckBox_PokazBledy.Visible = False
            CheckBox_PokazOstrzezenia.Visible = False

            Button_Ukryj_Pokaz.Image = My.Resources.Rozwin_16x16
        End If

    End Sub

    ''' <summary>
    ''' Shows the list and always reloads it, even when it was already visible, choosing the filter
    ''' the same way as the toggle button.
    ''' </summary>
    Private Sub Button_pokazListe_Click(sender As Object, e As EventArgs) Handles Button_pokazListe.Click
        TreeView1.Visible = True
        Button_Ukryj_Pokaz.Image = My.Resources.Zwin_16x16

        Button_ZwinAll.Visible = True
        Button_RozwinAll.Visible = True
        CheckBox_PokazAll.Visible = True
        CheckBox_PokazBledy.Visible = True
        CheckBox_PokazOstrzezenia.Visible = True

        If CheckBox_PokazAll.Checked Then
            LadujPlikiTekstoweDoTreeView(-1)

        ElseIf CheckBox_PokazBledy.Checked AndAlso Not CheckBox_PokazOstrzezenia.Checked Then
            LadujPlikiTekstoweDoTreeView(1)

        ElseIf CheckBox_PokazOstrzezenia.Checked AndAlso Not CheckBox_PokazBledy.Checked Then
            LadujPlikiTekstoweDoTreeView(2)
        Else
            LadujPlikiTekstoweDoTreeView(-12)
        End If

    End Sub

    ' ================================================================================
    ' Aktualizuje węzeł o podanym ID nowym tekstem (status 3) i dopisuje wpis
    ' do kolejki zapisu asynchronicznego.
    ' ================================================================================
    Public Sub Aktualizuj_Status(idWpisuDoAktualizacji As Integer, nowyKomunikat As String)
        ' An update always gets status 3 and is not counted in the error or warning totals.
        Dim nowyStatus As Integer = 3
        Dim czasAktualizacji As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        ' Odnalezienie węzła po ID
        Dim znalezione = TreeView1.Nodes.Find(idWpisuDoAktualizacji.ToString(), True)

        Dim historiaPoprzednika As String = ""

        ' Nodes.Find with True searches all levels by Name, which holds the ID, and only the first
        ' match is used. When the list is hidden or filtered, the node may be absent; then only
        ' the file line is written.
        If znalezione.Length > 0 Then
            Dim wezelDoAktualizacji As TreeNode = znalezione(0)

            ' Zachowanie znacznika czasu z tekstu węzła
            Dim stareNaglowkiKomunikatu As String = ""
            ' Any text starting with "[" and containing "] " counts as prefixed. The prefix runs up
            ' to and including the first "] ", e.g. "[yyyy-MM-dd HH:mm:ss] Copy" keeps "[yyyy-MM-dd
            ' HH:mm:ss] ".
            If wezelDoAktualizacji.Text.StartsWith("[") AndAlso wezelDoAktualizacji.Text.Contains("] ") Then
                stareNaglowkiKomunikatu = wezelDoAktualizacji.Text.Substring(0, wezelDoAktualizacji.Text.IndexOf("] ") + 2)
            Else
                stareNaglowkiKomunikatu = $"[{czasAktualizacji}] "
            End If

            ' For example, "[t] Copying" updated with "Done" becomes "[t] Done". A node added
            ' live, without a prefix, gets the update time as its prefix.
            wezelDoAktualizacji.Text = stareNaglowkiKomunikatu & nowyKomunikat
            wezelDoAktualizacji.Tag = nowyStatus
            Dim idx As Integer = PobierzIndeksIkony(nowyStatus)
            wezelDoAktualizacji.ImageIndex = idx
            wezelDoAktualizacji.SelectedImageIndex = idx

            UstawKolorWezla(wezelDoAktualizacji, nowyStatus)
            ' Status 3 turns ancestors that hold 0 or 6 into 3 and leaves errors and warnings as
            ' they are.
            PropagujStatusWGorePnia(wezelDoAktualizacji)

            ' The header is the group the node stands in (its parent's text without the time
            ' prefix), so a reload puts the updated entry back into that group.
            If wezelDoAktualizacji.Parent IsNot Nothing Then
                ' The parent's text may carry a time prefix, which is stripped so the header
                ' matches the group's bare text on reload.
                historiaPoprzednika = wezelDoAktualizacji.Parent.Text
                If historiaPoprzednika.StartsWith("[") AndAlso historiaPoprzednika.Contains("] ") Then historiaPoprzednika = historiaPoprzednika.Substring(historiaPoprzednika.IndexOf("] ") + 2)
            End If
        End If

        Dim komunikatSanitized As String = nowyKomunikat.Replace(Environment.NewLine, ZNACZNIK_NOWEJ_LINII).Replace(vbLf, ZNACZNIK_NOWEJ_LINII)
        historiaPoprzednika = historiaPoprzednika.Replace(Environment.NewLine, ZNACZNIK_NOWEJ_LINII).Replace(vbLf, ZNACZNIK_NOWEJ_LINII)
        ' Uses the same six-field layout as the write method, with the header in both fields 4 and
        ' 5 and the update time as the time. When no node was found, the header is empty, so a
        ' reload shows the entry at the root.
        Dim updateLine As String = $"{idWpisuDoAktualizacji}{SEPARATOR_TEKSTOWY}{czasAktualizacji}{SEPARATOR_TEKSTOWY}{nowyStatus}{SEPARATOR_TEKSTOWY}{komunikatSanitized}{SEPARATOR_TEKSTOWY}{historiaPoprzednika}{SEPARATOR_TEKSTOWY}{historiaPoprzednika}"

        ' Zapis przez kolejkę asynchroniczną
        KolejkaZapisowRAM.Enqueue(updateLine)
    End Sub

End Class
