' Shrinks a photo on disk step by step until its encoded size or its pixel dimensions meet a
' limit, then writes the result into a working folder under a name prefixed with an underscore.
' Both public Subs load the file twice. One copy is scaled down by a fixed percentage each pass to
' set the next target size, while the untouched copy is redrawn at that size through Resize_Image,
' so every pass samples the full-resolution original. Each pass encodes the redrawn bitmap to
' memory as PNG or JPEG, chosen by extension, and the stream from the last pass is decoded and
' saved. Failures are reported through Form_Status_Dodaj_Opis and recorded in the shared
' GenerujZdjecia_BLAD flag.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Module JK_Form_KomprsjaZdjec_Module
    ''' <summary>
    ''' Shared error flag set True by a failed load, a failed shrink step, a failed save or any
    ''' error reaching the outer handlers of both Subs. Nothing in this module sets it back to
    ''' False, so it stays raised across calls until outside code clears it. Resize_Image reports
    ''' its own errors without touching it.
    ''' </summary>
    Public GenerujZdjecia_BLAD As Boolean = False

    ''' <summary>
    ''' Stops once the encoded stream is at most pom_rozm bytes. pom_procent is the percentage
    ''' removed from each side per pass, and wielkosc_Zdjecia appears only in the status text.
    ''' </summary>
    Public Sub JK_Kompresuj_Zdjecie(ByVal _Folder_Zdjec As String, ByVal nazwa_Zdjecia As String, ByVal _Folder_tymczasowy_foto1 As String, ByVal wielkosc_Zdjecia As Integer, ByVal pom_rozm As Integer, ByVal pom_procent As Integer)
        'Kompresja zdjęcia
        Dim pom_error
        Dim pom
        Dim zdjecie As System.Drawing.Image = Nothing
        Dim zdjecie2 As System.Drawing.Image = Nothing
        Dim memoryStream As MemoryStream = New MemoryStream
        Dim zdjecie3 As Image

        Try
            Try
                ' Loads two independent bitmaps of the same file: zdjecie is replaced every pass,
                ' and zdjecie2 stays at full size as the source for redrawing. If loading fails,
                ' zdjecie stays Nothing, so the first shrink step throws and ends the loop, and
                ' decoding the empty stream after the loop falls to the outer handler.
                zdjecie = New Bitmap(_Folder_Zdjec + nazwa_Zdjecia)
                zdjecie2 = New Bitmap(_Folder_Zdjec + nazwa_Zdjecia)
            Catch ex As Exception
                GenerujZdjecia_BLAD = True
                If IsNothing(ex.InnerException) = False Then
                    Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message, False, "", False, False)
                Else
                    Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message, False, "", False, False)
                End If
            End Try

            Form_Status_Dodaj_Opis("     Przetwarzam plik " & _Folder_Zdjec + nazwa_Zdjecia & " (" & wielkosc_Zdjecia & ")...", False, "", False, False)
            ' DoEvents lets the window repaint and handle input while the loop runs.
            System.Windows.Forms.Application.DoEvents()

            '-- ZMNIEJSZANIE PLIKU
            Do
                System.Windows.Forms.Application.DoEvents()
                '-- pomniejszanie fizyczne
                memoryStream = New MemoryStream

                Try
                    Dim pom_poprzednie As System.Drawing.Image = zdjecie
                    ' Multiplying by (1 - pom_procent/100) gives Double sizes that convert
                    ' implicitly to Integer; for example, 2000x1000 at 50 becomes 1000x500, then
                    ' 500x250. The previous bitmap is disposed only after the new one exists,
                    ' because it is the source of the copy.
                    zdjecie = New Bitmap(zdjecie, zdjecie.Width * (1 - (pom_procent / 100)), zdjecie.Height * (1 - (pom_procent / 100)))
                    pom_poprzednie.Dispose()
                Catch EX As Exception
                    GenerujZdjecia_BLAD = True
                    If IsNothing(EX.InnerException) = False Then
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & EX.Message & vbCrLf & vbCrLf & EX.InnerException.Message, False, "", False, False)
                    Else
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                    End If
                    Exit Do
                End Try

                '-- pomniejszanie poprzez kompresję
                Try
                    Dim pom_poprzednie As System.Drawing.Image = zdjecie
                    ' Redraws the full-size original at the dimensions just computed, so each
                    ' result comes from one bicubic scaling rather than an accumulated chain of
                    ' them; the scaled copy only supplies the size and is disposed here. If
                    ' Resize_Image fails it returns Nothing, and the Save below then throws into
                    ' the outer handler.
                    zdjecie = Resize_Image(zdjecie2, zdjecie.Width, zdjecie.Height)
                    pom_poprzednie.Dispose()
                Catch EX As Exception
                    If IsNothing(EX.InnerException) = False Then
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & EX.Message & vbCrLf & vbCrLf & EX.InnerException.Message, False, "", False, False)
                    Else
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                    End If
                End Try

                ' Only a final extension of .PNG in any letter case selects PNG; every other
                ' extension is encoded as JPEG. A name without a dot passes a start of 0 to Mid,
                ' which throws to the outer handler.
                If Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper = ".PNG" Then
                    zdjecie.Save(memoryStream, ImageFormat.Png)
                Else
                    zdjecie.Save(memoryStream, ImageFormat.Jpeg)
                End If

                ' The loop leaves normally only when the encoded length fits, so the stream kept
                ' for saving is the one that passed this check.
                If memoryStream.Length <= pom_rozm Then
                    Exit Do
                End If
            Loop

            ' Decodes the bytes from the last pass. If a shrink step failed, the stream is the
            ' fresh empty one from that pass, and this line throws to the outer handler.
            zdjecie3 = Image.FromStream(memoryStream)

            Try
                ' The target path is the working-folder prefix, an underscore, the name up to its
                ' last dot and the upper-cased extension, joined without an added separator and
                ' then trimmed; for example, prefix out\ and photo.jpg give out\_photo.JPG.
                zdjecie3.Save((_Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper).Trim)
                pom = 0
            Catch EX As Exception
                pom_error = _Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper
                GenerujZdjecia_BLAD = True
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zapis pliku " & pom_error & "!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                pom = 0
            End Try

            memoryStream.Dispose()
            zdjecie3.Dispose()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            GenerujZdjecia_BLAD = True
            If IsNothing(ex.InnerException) = False Then
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message, False, "", False, False)
            Else
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku!" & vbCrLf & vbCrLf & ex.Message, False, "", False, False)
            End If
        End Try

        System.Windows.Forms.Application.DoEvents()
        ' Sits outside the Try so both source bitmaps are released whether or not an error
        ' occurred; the Nothing checks cover a failed load.
        If zdjecie IsNot Nothing Then zdjecie.Dispose()
        If zdjecie2 IsNot Nothing Then zdjecie2.Dispose()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs the same pipeline as JK_Kompresuj_Zdjecie but stops on pixel dimensions instead of byte
    ''' size. _Szerokosc and _Wysokosc are the limits, and _Czy_Oba_Wymiary chooses whether both
    ''' dimensions or just one must fit.
    ''' </summary>
    Public Sub JK_Kompresuj_Zdjecie_Do_Wymiarow(ByVal _Folder_Zdjec As String, ByVal nazwa_Zdjecia As String, ByVal _Folder_tymczasowy_foto1 As String, ByVal wielkosc_Zdjecia As Integer, ByVal _Szerokosc As Integer, ByVal _Wysokosc As Integer, ByVal _Czy_Oba_Wymiary As Boolean, ByVal pom_procent As Integer)
        'Kompresja zdjęcia
        Dim pom_error
        Dim zdjecie As System.Drawing.Image = Nothing
        Dim zdjecie2 As System.Drawing.Image = Nothing
        Dim memoryStream As MemoryStream = New MemoryStream
        Dim zdjecie3 As Image

        Try
            Try
                zdjecie = New Bitmap(_Folder_Zdjec + nazwa_Zdjecia)
                zdjecie2 = New Bitmap(_Folder_Zdjec + nazwa_Zdjecia)
            Catch ex As Exception
                GenerujZdjecia_BLAD = True
                If IsNothing(ex.InnerException) = False Then
                    Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message, False, "", False, False)
                Else
                    Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message, False, "", False, False)
                End If
            End Try

            Form_Status_Dodaj_Opis("     Przetwarzam plik " & _Folder_Zdjec + nazwa_Zdjecia & " (" & wielkosc_Zdjecia & ")...", False, "", False, False)
            System.Windows.Forms.Application.DoEvents()

            '-- ZMNIEJSZANIE PLIKU
            Do
                System.Windows.Forms.Application.DoEvents()
                '-- pomniejszanie fizyczne
                memoryStream = New MemoryStream

                Try
                    Dim pom_poprzednie As System.Drawing.Image = zdjecie
                    zdjecie = New Bitmap(zdjecie, zdjecie.Width * (1 - (pom_procent / 100)), zdjecie.Height * (1 - (pom_procent / 100)))
                    pom_poprzednie.Dispose()
                Catch EX As Exception
                    GenerujZdjecia_BLAD = True
                    If IsNothing(EX.InnerException) = False Then
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & EX.Message & vbCrLf & vbCrLf & EX.InnerException.Message, False, "", False, False)
                    Else
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                    End If
                    Exit Do
                End Try

                '-- pomniejszanie poprzez kompresję
                Try
                    Dim pom_poprzednie As System.Drawing.Image = zdjecie
                    zdjecie = Resize_Image(zdjecie2, zdjecie.Width, zdjecie.Height)
                    pom_poprzednie.Dispose()
                Catch EX As Exception
                    If IsNothing(EX.InnerException) = False Then
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & EX.Message & vbCrLf & vbCrLf & EX.InnerException.Message, False, "", False, False)
                    Else
                        Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                    End If
                End Try

                If Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper = ".PNG" Then
                    zdjecie.Save(memoryStream, ImageFormat.Png)
                Else
                    zdjecie.Save(memoryStream, ImageFormat.Jpeg)
                End If

                ' With limits 1200x400 and a 2000x1000 image at 50 percent, the first pass gives
                ' 1000x500. That satisfies the one-dimension rule because the width fits, but not
                ' the both-dimensions rule because the height of 500 exceeds 400, so the
                ' both-dimensions case runs once more to 500x250.
                If ((zdjecie.Width <= _Szerokosc And zdjecie.Height <= _Wysokosc) And _Czy_Oba_Wymiary = True) Or ((zdjecie.Width <= _Szerokosc Or zdjecie.Height <= _Wysokosc) And _Czy_Oba_Wymiary = False) Then
                    Exit Do
                End If
            Loop

            ' As in the byte-size version, this decodes the stream from the last pass, which is
            ' empty if a shrink step failed.
            zdjecie3 = Image.FromStream(memoryStream)

            Try
                zdjecie3.Save((_Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper).Trim)
                Pusta_Instrukcja()
            Catch EX As Exception
                pom_error = _Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper
                GenerujZdjecia_BLAD = True
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku - zapis pliku " & pom_error & "!" & vbCrLf & vbCrLf & EX.Message, False, "", False, False)
                Pusta_Instrukcja()
            End Try

            memoryStream.Dispose()
            zdjecie3.Dispose()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            GenerujZdjecia_BLAD = True
            If IsNothing(ex.InnerException) = False Then
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message, False, "", False, False)
            Else
                Form_Status_Dodaj_Opis("#C     Błąd kompresji pliku!" & vbCrLf & vbCrLf & ex.Message, False, "", False, False)
            End If
        End Try

        System.Windows.Forms.Application.DoEvents()
        If zdjecie IsNot Nothing Then zdjecie.Dispose()
        If zdjecie2 IsNot Nothing Then zdjecie2.Dispose()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns a new bitmap holding the whole image scaled uniformly to fit within sizex by sizey,
    ''' or Nothing after reporting an error.
    ''' </summary>
    Public Function Resize_Image(ByVal imgToResize As System.Drawing.Image, ByVal sizex As Integer, ByVal sizey As Integer) As Bitmap
        Dim bmImage As Bitmap

        Try
            Dim iWidth As Integer = imgToResize.Width
            Dim iHeight As Integer = imgToResize.Height
            Dim dFactor As Single = 0
            Dim dWidthRatio As Single = 0
            Dim dHeightRatio As Single = 0
            Dim iNewHeight As Integer = 0
            Dim iNewWidth As Integer = 0

            dWidthRatio = sizex / iWidth
            dHeightRatio = sizey / iHeight

            ' The smaller ratio wins, so neither side exceeds its target and the aspect ratio of
            ' imgToResize is kept; for example, 2000x1000 into 1000x600 gives ratios 0.5 and 0.6,
            ' a factor of 0.5 and a result of 1000x500.
            If dHeightRatio < dWidthRatio Then
                dFactor = dHeightRatio
            Else
                dFactor = dWidthRatio
            End If

            ' Fix truncates toward zero, so a fractional size is rounded down and never past the
            ' target.
            iNewWidth = CInt(Fix(iWidth * dFactor))
            iNewHeight = CInt(Fix(iHeight * dFactor))

            bmImage = New Bitmap(iNewWidth, iNewHeight)

            Dim grPhoto As Graphics = Graphics.FromImage(bmImage)
            grPhoto.InterpolationMode = InterpolationMode.HighQualityBicubic

            ' The destination rectangle is 4 pixels wider and taller than the bitmap, so the image
            ' is stretched slightly and its last few right and bottom pixels fall off the canvas.
            grPhoto.DrawImage(imgToResize, 0, 0, iNewWidth + 4, iNewHeight + 4)
            grPhoto.Dispose()
            Return bmImage
        Catch Ex As Exception
            Form_Status_Dodaj_Opis("#C     Błąd zmiany wielkości obrazu (funkcja Resize_Image)." & vbCrLf & vbCrLf & Ex.Message, False, "", False, False)
            Return Nothing
        End Try
    End Function
End Module
