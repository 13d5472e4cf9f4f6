''' <summary>
''' Groups helpers for a Windows Forms program: a structure that reads and writes connection
''' settings in an XML file, plus string, path, number-format, time, loan-payment, serial-parity and
''' form-input utilities. In the structure, Cargar and Guardar each build a 256-slot substitution
''' table through GeneraEncriptoKey on first use. They then walk fixed element paths under a root
''' named conection, passing the password and dbpassword nodes through Encriptar. The table and key
''' bytes live in private fields of the structure value, and the public fields carry the settings
''' between calls. The remaining functions stand alone, except that CreaDireccion calls Solo_Path
''' and FormatoCedula calls RemueveFormato.
''' </summary>
Module SelnoNex

    ''' <summary>
    ''' Holds one set of connection settings together with the cipher state. Set Archivo before
    ''' calling Cargar or Guardar; Cargar fills the public fields and Guardar writes them back.
    ''' </summary>
    Public Structure strParametros
        Public sConection As String
        Public Provider As String
        Public UserID As String
        Public Password As String
        Public DataSource As String
        Public InitialCatalog As String
        Public DBPassword As String
        ''' <summary>
        ''' Path of the XML settings file. When it is empty, Cargar and Guardar show a message box
        ''' and return without reading or writing anything.
        ''' </summary>
        Public Archivo As String

        ''' <summary>
        ''' Substitution table indexed by the summed byte value, whose entries are output character
        ''' codes; GeneraEncriptoKey fills it, using -1 to mark free slots while building.
        ''' </summary>
        Private mvarencripto() As Integer
        ''' <summary>
        ''' The six key bytes parsed from the seed; Encriptar uses them whenever its seKey argument
        ''' is empty.
        ''' </summary>
        Private mvarKs() As Integer
        Private mvarkei As String
        ''' <summary>
        ''' Set at the end of GeneraEncriptoKey so Cargar and Guardar build the table only once per
        ''' structure value.
        ''' </summary>
        Private mvarIniciada As Boolean

        Public Enum EnmdoEncriptar
            modoEncriptar
            modoDesencriptar
        End Enum

        ''' <summary>
        ''' Reads each setting from the first node its XPath matches. XmlNodeList.Item returns
        ''' Nothing when nothing matches, so a missing element makes the InnerText access throw.
        ''' </summary>
        Public Sub Cargar()
            If Archivo = "" Then
                MsgBox("No se especifico el archivo de configuracion")
                Exit Sub
            End If
            ' The table must exist before the decrypt calls below, because decrypt mode searches
            ' mvarencripto and Encriptar's default key comes from mvarKs.
            If mvarIniciada = False Then
                GeneraEncriptoKey("69A31F67B04D")
            End If
            Dim rutxml As New Xml.XmlDocument
            ' Load throws if the file is missing or is not well-formed XML; no exception is caught
            ' here.
            rutxml.Load(Archivo)
            Dim ndlst As Xml.XmlNodeList
            ndlst = rutxml.SelectNodes("/conection/cadena")
            sConection = ndlst.Item(0).InnerText
            ndlst = rutxml.SelectNodes("/conection/provider")
            Provider = ndlst.Item(0).InnerText
            ndlst = rutxml.SelectNodes("/conection/userid")
            UserID = ndlst.Item(0).InnerText
            ndlst = rutxml.SelectNodes("/conection/password")
            ' The file holds the ciphered form, so decrypt mode with the default key turns it back
            ' into plain text.
            Password = Encriptar(ndlst.Item(0).InnerText, EnmdoEncriptar.modoDesencriptar)
            ndlst = rutxml.SelectNodes("/conection/datasource")
            DataSource = ndlst.Item(0).InnerText
            ndlst = rutxml.SelectNodes("/conection/initialcatalog")
            InitialCatalog = ndlst.Item(0).InnerText
            ndlst = rutxml.SelectNodes("/conection/dbpassword")
            DBPassword = Encriptar(ndlst.Item(0).InnerText, EnmdoEncriptar.modoDesencriptar)
        End Sub

        ''' <summary>
        ''' Loads the existing file, overwrites the text of each expected node in place and saves to
        ''' the same path. The file must therefore already contain every element, and any other
        ''' content it holds is kept.
        ''' </summary>
        Public Sub Guardar()
            If Archivo = "" Then
                MsgBox("No se especifico el archivo de configuracion")
                Exit Sub
            End If
            If mvarIniciada = False Then
                GeneraEncriptoKey("69A31F67B04D")
            End If
            Dim rutxml As New Xml.XmlDocument
            rutxml.Load(Archivo)
            Dim ndlst As Xml.XmlNodeList
            ndlst = rutxml.SelectNodes("/conection/cadena")
            ndlst.Item(0).InnerText = sConection
            ndlst = rutxml.SelectNodes("/conection/provider")
            ndlst.Item(0).InnerText = Provider
            ndlst = rutxml.SelectNodes("/conection/userid")
            ndlst.Item(0).InnerText = UserID
            ndlst = rutxml.SelectNodes("/conection/password")
            ' Stores the ciphered form of the plain Password field, the counterpart of the decrypt
            ' call in Cargar.
            ndlst.Item(0).InnerText = Encriptar(Password, EnmdoEncriptar.modoEncriptar)
            ndlst = rutxml.SelectNodes("/conection/datasource")
            ndlst.Item(0).InnerText = DataSource
            ndlst = rutxml.SelectNodes("/conection/initialcatalog")
            ndlst.Item(0).InnerText = InitialCatalog
            ndlst = rutxml.SelectNodes("/conection/dbpassword")
            ndlst.Item(0).InnerText = Encriptar(DBPassword, EnmdoEncriptar.modoEncriptar)
            ' Overwrites the file at Archivo with the edited document.
            rutxml.Save(Archivo)
        End Sub

        ''' <summary>
        ''' Builds the substitution table from a seed of twelve hex digits. Pair k is read from
        ''' characters 2k+1 and 2k+2, with the last pair taken by Right, and the "&amp;H" prefix
        ''' lets VB's string-to-number conversion read each pair as hex. Slots 0 and 1 receive 10
        ''' and 13, each key byte's slot receives its index 0 to 5, and the loop then places the
        ''' remaining values. Each value 0 to 255 lands in exactly one slot only when the six key
        ''' bytes are distinct and none of them is 0 or 1.
        ''' </summary>
        Public Sub GeneraEncriptoKey(ByVal Keyseed As String)
            Dim a As Integer
            Dim b As Integer
            Dim d(6) As Integer
            Dim c As Integer

            ReDim mvarencripto(255)
            ReDim mvarKs(6)

            For a = 0 To 255
                mvarencripto(a) = -1
            Next a

            mvarKs(0) = "&H" & Left(Keyseed, 2)
            mvarKs(1) = "&H" & Mid(Keyseed, 3, 2)
            mvarKs(2) = "&H" & Mid(Keyseed, 5, 2)
            mvarKs(3) = "&H" & Mid(Keyseed, 7, 2)
            mvarKs(4) = "&H" & Mid(Keyseed, 9, 2)
            mvarKs(5) = "&H" & Right(Keyseed, 2)

            If mvarKs(0) = 0 Or mvarKs(0) = 1 Then
                Do While mvarKs(0) = 0 And mvarKs(0) = 1
                    mvarKs(0) = mvarKs(0) + 1
                    If mvarKs(0) > 255 Then mvarKs(0) = 2
                Loop
            End If

            If mvarKs(1) = 0 Or mvarKs(1) = 1 Or mvarKs(1) = mvarKs(0) Then
                Do While mvarKs(1) = 0 And mvarKs(1) = 1 And mvarKs(1) = mvarKs(0)
                    mvarKs(1) = mvarKs(1) + 1
                    If mvarKs(1) > 255 Then mvarKs(1) = 2
                Loop
            End If

            If mvarKs(2) = 0 Or mvarKs(2) = 1 Or mvarKs(2) = mvarKs(0) Or mvarKs(2) = mvarKs(1) Then
                Do While mvarKs(2) = 0 And mvarKs(2) = 1 And mvarKs(2) = mvarKs(0) And mvarKs(2) = mvarKs(1)
                    mvarKs(2) = mvarKs(2) + 1
                    If mvarKs(2) > 255 Then mvarKs(2) = 2
                Loop
            End If

            If mvarKs(3) = 0 Or mvarKs(3) = 1 Or mvarKs(3) = mvarKs(0) Or mvarKs(3) = mvarKs(1) Or mvarKs(3) = mvarKs(2) Then
                Do While mvarKs(3) = 0 And mvarKs(3) = 1 And mvarKs(3) = mvarKs(0) And mvarKs(3) = mvarKs(1) And mvarKs(3) = mvarKs(2)
                    mvarKs(3) = mvarKs(3) + 1
                    If mvarKs(3) > 255 Then mvarKs(3) = 2
                Loop
            End If

            If mvarKs(4) = 0 Or mvarKs(4) = 1 Or mvarKs(4) = mvarKs(0) Or mvarKs(4) = mvarKs(1) Or mvarKs(4) = mvarKs(2) Or mvarKs(4) = mvarKs(3) Then
                Do While mvarKs(4) = 0 And mvarKs(4) = 1 And mvarKs(4) = mvarKs(0) And mvarKs(4) = mvarKs(1) And mvarKs(4) = mvarKs(2) And mvarKs(4) = mvarKs(3)
                    mvarKs(4) = mvarKs(4) + 1
                    If mvarKs(4) > 255 Then mvarKs(4) = 2
                Loop
            End If

            If mvarKs(5) = 0 Or mvarKs(5) = 1 Or mvarKs(5) = mvarKs(0) Or mvarKs(5) = mvarKs(1) Or mvarKs(5) = mvarKs(2) Or mvarKs(5) = mvarKs(3) Or mvarKs(5) = mvarKs(4) Then
                Do While mvarKs(5) = 0 And mvarKs(5) = 1 And mvarKs(5) = mvarKs(0) And mvarKs(5) = mvarKs(1) And mvarKs(5) = mvarKs(2) And mvarKs(5) = mvarKs(3) And mvarKs(5) = mvarKs(4)
                    mvarKs(5) = mvarKs(5) + 1
                    If mvarKs(5) > 255 Then mvarKs(5) = 2
                Loop
            End If

            ' Values 10 and 13 are pinned to slots 0 and 1; the chain loop below skips them when
            ' placing values.
            mvarencripto(0) = 10
            mvarencripto(1) = 13

            ' d keeps six cursors, one per key byte, each starting at the slot where that key
            ' byte's index was written; the loop below advances them in turn.
            mvarencripto(mvarKs(0)) = 0
            d(0) = mvarKs(0)

            mvarencripto(mvarKs(1)) = 1
            d(1) = mvarKs(1)

            mvarencripto(mvarKs(2)) = 2
            d(2) = mvarKs(2)

            mvarencripto(mvarKs(3)) = 3
            d(3) = mvarKs(3)

            mvarencripto(mvarKs(4)) = 4
            d(4) = mvarKs(4)

            mvarencripto(mvarKs(5)) = 5
            d(5) = mvarKs(5)

            ' b rotates through the six cursors, so consecutive values are spread across six
            ' chains.
            b = 0
            For a = 6 To 255
                If a <> 10 And a <> 13 Then
                    ' The next slot is the cursor position plus the value stored there, minus 255
                    ' if that passes 255. Example: cursor at 50 holding 0 gives c = 50. If value 6
                    ' then lands in slot 51, the next visit to that cursor gives 51 + 6 = 57.
                    c = d(b) + mvarencripto(d(b))
                    If c > 255 Then c = c - 255
                    ' Probes forward from c, wrapping from 255 back to 0, until it reaches a free
                    ' slot, so each value takes the first empty slot at or after c.
                    If mvarencripto(c) > -1 Then
                        Do While mvarencripto(c) <> -1
                            If c = 255 Then c = -1
                            c = c + 1
                        Loop
                    End If
                    mvarencripto(c) = a
                    d(b) = c
                Else
                    ' For 10 and 13 nothing is placed; the cursor just moves to slot 10 or 13, and
                    ' the next value in this chain starts from there.
                    If a = 10 Then d(b) = 10 Else d(b) = 13
                End If
                b = b + 1
                If b > 5 Then b = 0
            Next
            mvarIniciada = True
        End Sub

        ''' <summary>
        ''' Ciphers or deciphers text one character at a time. Each character code is added to the
        ''' key byte at the current position of the six-position cycle, to the previous plain code
        ''' at that position and to the previous cipher code. Any sum above 255 is folded down by
        ''' 253, and the result is substituted through the table. Decrypt mode reverses this order,
        ''' adding 253 back whenever a value goes negative. With no As clause, the result comes back
        ''' typed as Object.
        ''' </summary>
        Public Function Encriptar(ByVal sOrigen As String, Optional ByVal modo As EnmdoEncriptar = EnmdoEncriptar.modoEncriptar, Optional ByVal seKey As String = "")
            Dim sArray() As Integer
            Dim cKs(6) As Integer
            Dim a As Integer
            Dim c As String
            Dim d As Long
            Dim seVal As Integer
            Dim e As Long
            Dim cks2 As Integer
            Dim iData As Integer
            Dim Destino As String = ""

            ' ReDim leaves every entry at zero, which serves as the previous plain character at
            ' each key position before any character is processed.
            ReDim sArray(6)
            ' An empty seKey copies mvarKs, so GeneraEncriptoKey must have run first; otherwise
            ' seKey is parsed in the same pair-by-pair way as the seed.
            If seKey = "" Then
                For e = 0 To 5
                    cKs(e) = mvarKs(e)
                Next e
            Else
                cKs(0) = "&H" & Left(seKey, 2)
                cKs(1) = "&H" & Mid(seKey, 3, 2)
                cKs(2) = "&H" & Mid(seKey, 5, 2)
                cKs(3) = "&H" & Mid(seKey, 7, 2)
                cKs(4) = "&H" & Mid(seKey, 9, 2)
                cKs(5) = "&H" & Right(seKey, 2)
                If cKs(0) = 0 Or cKs(0) = 1 Then
                    Do While cKs(0) = 0 And cKs(0) = 1
                        cKs(0) = cKs(0) + 1
                        If cKs(0) > 255 Then cKs(0) = 2
                    Loop
                End If
                If cKs(1) = 0 Or cKs(1) = 1 Or cKs(1) = cKs(0) Then
                    Do While cKs(1) = 0 And cKs(1) = 1 And cKs(1) = cKs(0)
                        cKs(1) = cKs(1) + 1
                        If cKs(1) > 255 Then cKs(1) = 2
                    Loop
                End If
                If cKs(2) = 0 Or cKs(2) = 1 Or cKs(2) = cKs(0) Or cKs(2) = cKs(1) Then
                    Do While cKs(2) = 0 And cKs(2) = 1 And cKs(2) = cKs(0) And cKs(2) = cKs(1)
                        cKs(2) = cKs(2) + 1
                        If cKs(2) > 255 Then cKs(2) = 2
                    Loop
                End If
                If cKs(3) = 0 Or cKs(3) = 1 Or cKs(3) = cKs(0) Or cKs(3) = cKs(1) Or cKs(3) = cKs(2) Then
                    Do While cKs(3) = 0 And cKs(3) = 1 And cKs(3) = cKs(0) And cKs(3) = cKs(1) And cKs(3) = cKs(2)
                        cKs(3) = cKs(3) + 1
                        If cKs(3) > 255 Then cKs(3) = 2
                    Loop
                End If
                If cKs(4) = 0 Or cKs(4) = 1 Or cKs(4) = cKs(0) Or cKs(4) = cKs(1) Or cKs(4) = cKs(2) Or cKs(4) = cKs(3) Then
                    Do While cKs(4) = 0 And cKs(4) = 1 And cKs(4) = cKs(0) And cKs(4) = cKs(1) And cKs(4) = cKs(2) And cKs(4) = cKs(3)
                        cKs(4) = cKs(4) + 1
                        If cKs(4) > 255 Then cKs(4) = 2
                    Loop
                End If
                If cKs(5) = 0 Or cKs(5) = 1 Or cKs(5) = cKs(0) Or cKs(5) = cKs(1) Or cKs(5) = cKs(2) Or cKs(5) = cKs(3) Or cKs(5) = cKs(4) Then
                    Do While cKs(5) = 0 And cKs(5) = 1 And cKs(5) = cKs(0) And cKs(5) = cKs(1) And cKs(5) = cKs(2) And cKs(5) = cKs(3) And cKs(5) = cKs(4)
                        cKs(5) = cKs(5) + 1
                        If cKs(5) > 255 Then cKs(5) = 2
                    Loop
                End If
            End If
            For d = 0 To 2
                sArray(d) = 0
            Next d
            iData = 0
            If modo = EnmdoEncriptar.modoEncriptar Then
                For d = 1 To Len(sOrigen)
                    c = Mid(sOrigen, d, 1)
                    a = Asc(c)
                    ' Example with key byte 200 and code 100: 300 folds to 47. With zero previous
                    ' plain and cipher codes the sum stays 47, and the output is
                    ' Chr(mvarencripto(47)).
                    seVal = cKs(iData) + a
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    ' Adding the previous plain code at this key position makes the same letter
                    ' cipher differently on each pass through the six positions.
                    seVal = seVal + sArray(iData)
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    seVal = seVal + cks2
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    If seVal > 255 Then
                        seVal = seVal - 253
                    End If
                    ' The output code is carried to the next character, chaining every cipher
                    ' character to the one before it.
                    cks2 = mvarencripto(seVal)
                    sArray(iData) = a
                    Destino = Destino & Chr(mvarencripto(seVal))
                    iData = iData + 1
                    If iData > 5 Then iData = 0
                Next
            Else
                ' Both chaining values start at zero, matching the state the encrypt branch starts
                ' from.
                cks2 = 0
                For d = 1 To Len(sOrigen)
                    c = Mid(sOrigen, d, 1)
                    a = Asc(c)
                    e = 0
                    ' A linear search finds the slot whose stored code equals the cipher
                    ' character; that slot index is the sum that was substituted during
                    ' encryption.
                    Do While mvarencripto(e) <> a
                        e = e + 1
                    Loop
                    ' Undoes the three additions in reverse order. Continuing the example: 47 - 0
                    ' - 0 - 200 = -153, plus 253 gives 100.
                    seVal = e - cks2
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    seVal = seVal - sArray(iData)
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    seVal = seVal - cKs(iData)
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    If seVal < 0 Then
                        seVal = seVal + 253
                    End If
                    ' Keeps the same chaining state as the encrypt branch: the recovered plain
                    ' code and the incoming cipher code.
                    sArray(iData) = seVal
                    cks2 = a
                    Destino = Destino & Chr(seVal)
                    iData = iData + 1
                    If iData > 5 Then iData = 0
                Next
            End If
            Encriptar = Destino
        End Function

    End Structure

    ''' <summary>
    ''' Splits search text into terms. Each quoted phrase becomes one term, and the leftover text is
    ''' split on spaces, with empty pieces dropped. For abc "def ghi" jk the result is def ghi, abc,
    ''' jk, with quoted phrases first. A lone unmatched quote takes everything after it as one term.
    ''' </summary>
    Public Function SeparaPalabras(ByVal sDondeBuscar As String) As List(Of String)
        Dim nSalida As New List(Of String)
        Dim sOriginal As String
        Dim i As Integer
        Dim sSeparados As String()

        sOriginal = sDondeBuscar

        ' Each pass removes the first quoted phrase from sOriginal, so the loop ends once no quote
        ' remains.
        Do While InStr(sOriginal, """") > 0
            i = (From c As Char In sOriginal Where c = """" Select c).Count
            sSeparados = sOriginal.Split(ChrW(34))
            If i = 1 Then
                ' With one quote the text after it has no closing quote, so that text and its
                ' quote are removed together.
                sOriginal = sOriginal.Replace("""" + sSeparados(1), "")
            Else
                ' Replace removes every occurrence of the quoted phrase, not just the first one,
                ' but the phrase is added only once.
                sOriginal = sOriginal.Replace("""" + sSeparados(1) + """", "")
            End If
            nSalida.Add(sSeparados(1))
        Loop

        sSeparados = sOriginal.Split(" ")
        For i = 0 To (sSeparados.Count) - 1
            If sSeparados(i).Trim <> "" Then
                nSalida.Add(sSeparados(i))
            End If
        Next

        SeparaPalabras = nSalida

    End Function

    ''' <summary>
    ''' Returns the seconds since midnight of the time part, dropping the date and milliseconds; for
    ''' example, 13:05:09 gives 46800 + 300 + 9 = 47109.
    ''' </summary>
    Public Function HoraAEntero(ByVal Hora As Date) As Long

        Dim iRes As Long = 0

        Dim A, b, C As Long

        A = Hora.Hour * 60 * 60
        b = Hora.Minute * 60
        C = Hora.Second

        iRes = A + b + C

        Return iRes

    End Function

    ''' <summary>
    ''' Turns a seconds-since-midnight count into a time by dividing by 86400 to get a fraction of a
    ''' day as an OLE Automation date. That value is formatted as a long-time string, which is
    ''' converted back to Date on return. 47109 gives 13:05:09, and any whole days beyond 86400
    ''' seconds are lost because only the time is formatted.
    ''' </summary>
    Public Function EnteroAHora(ByVal EntHora As Integer) As Date

        Dim sHora As String

        sHora = FormatDateTime(DateTime.FromOADate(EntHora / 86400), DateFormat.LongTime)

        Return sHora

    End Function

    ''' <summary>
    ''' Same conversion as the Integer overload, for Long counts.
    ''' </summary>
    Public Function EnteroAHora(ByVal EntHora As Long) As Date

        Dim sHora As String

        sHora = FormatDateTime(DateTime.FromOADate(EntHora / 86400), DateFormat.LongTime)

        Return sHora

    End Function

    ''' <summary>
    ''' Keeps each character that IsNumeric accepts on its own, which every decimal digit does. The
    ''' scan runs from the end and prepends each kept character, so the original order is preserved.
    ''' </summary>
    Public Function RemueveFormato(ByVal sOriginal As String) As String
        Dim i As Integer
        Dim sR As String = ""
        Dim j As String

        For i = sOriginal.Length - 1 To 0 Step -1
            j = sOriginal.Substring(i, 1)
            If IsNumeric(j) = True Then
                sR = j + sR
            End If
        Next

        Return sR

    End Function

    ''' <summary>
    ''' Strips non-numeric characters, groups the digits with FormatNumber and turns the commas into
    ''' dots. Under a culture whose group separator is a comma, 12345678 becomes 12.345.678. Blank
    ''' input, or input with no digits, returns an empty string.
    ''' </summary>
    Public Function FormatoCedula(ByVal sCedula As String) As String
        Dim cedula2 As String
        Dim sformtado As String

        If sCedula.Trim = "" Then
            FormatoCedula = ""
            Exit Function
        End If

        cedula2 = SelnoNex.RemueveFormato(sCedula)
        If cedula2 = "" Then Return ""

        sformtado = FormatNumber(cedula2, 0, True)

        FormatoCedula = sformtado.Replace(",", ".")

    End Function

    ''' <summary>
    ''' Returns the text before the last backslash, for example C:\a\b.txt gives C:\a, or an empty
    ''' string when there is no backslash.
    ''' </summary>
    Public Function SoloPath(ByVal sPath As String) As String
        Dim li_UltimaDiagonal As Integer

        li_UltimaDiagonal = InStrRev(sPath, "\")
        If li_UltimaDiagonal = 0 Then Return ""

        SoloPath = Left(sPath, li_UltimaDiagonal - 1)
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash; with none, InStrRev gives 0 and the whole string
    ''' is returned.
    ''' </summary>
    Public Function SoloArchivo(ByVal sPath As String) As String
        Dim sRes As String = ""
        Dim li_UltimaDiagonal As Integer
        li_UltimaDiagonal = InStrRev(sPath, "\")
        sRes = Right(sPath, sPath.Length - li_UltimaDiagonal)
        Return sRes
    End Function

    ''' <summary>
    ''' Cuts at the last dot anywhere in the string, so a.tar.gz gives a.tar; a string with no dot
    ''' is returned unchanged.
    ''' </summary>
    Public Function SoloNombreArchivo(ByVal sNArchivo As String) As String
        Dim sRes As String = ""
        Dim li_Digono As Integer
        li_Digono = InStrRev(sNArchivo, ".")
        If li_Digono = 0 Then Return sNArchivo
        sRes = Left(sNArchivo, li_Digono - 1)
        Return sRes
    End Function

#Region "Conversiones"

    ''' <summary>
    ''' Builds the binary digits by repeated division by two, with Num held as text and converted
    ''' implicitly at each step. Str adds a leading space that is removed afterwards. For 6:
    ''' remainders 0 and 1 give " 0 1", then the final 1 is appended, the spaces are removed to give
    ''' 011, and reversing gives 110.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Integer) As String

        'Declaración de variables con sus tipos concretos
        Dim Num As String
        Dim Res As String = ""

        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)
        End While

        Res = Res & Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)

    End Function

    ''' <summary>
    ''' Same steps as the Integer overload, applied to a Long.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Long) As String
        Dim Num As String
        Dim Res As String = ""

        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)
        End While

        Res = Res + Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)
    End Function

    ''' <summary>
    ''' Same steps as the Integer overload, starting from the Single's text form.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Single) As String
        'Declaración de variables con sus tipos concretos
        Dim Num As String
        Dim Res As String = ""
        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)
        End While
        Res = Res + Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)

    End Function

    ''' <summary>
    ''' Same steps as the Integer overload, starting from the Double's text form.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Double) As String

        Dim Num As String
        Dim Res As String = ""

        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)
        End While

        Res = Res + Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)
    End Function

    ''' <summary>
    ''' Same steps as the Integer overload, applied to a Byte.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Byte) As String
        Dim Num As String
        Dim Res As String = ""

        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)

        End While

        Res = Res + Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)

    End Function

    ''' <summary>
    ''' Same steps as the Integer overload, starting from CStr of the object.
    ''' </summary>
    Public Function DectoBin(ByVal Numero As Object) As String
        Dim Num As String
        Dim Res As String = ""

        Num = CStr(Numero)

        While Not (Num < 2)
            Res = Res & Str(Num Mod 2)
            Num = Int(Num / 2)
        End While

        Res = Res + Num
        Res = Replace(Res, " ", "")

        Return StrReverse(Res)
    End Function

    ''' <summary>
    ''' Hex gives two's-complement digits for negative values, so -1 becomes FFFFFFFF.
    ''' </summary>
    Public Function DectoHex(ByVal Numero As Integer) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function

    Public Function DectoHex(ByVal Numero As Long) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function

    ''' <summary>
    ''' Hex rounds a non-whole Single to the nearest whole number before converting.
    ''' </summary>
    Public Function DectoHex(ByVal Numero As Single) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function

    ''' <summary>
    ''' Hex rounds a non-whole Double to the nearest whole number before converting.
    ''' </summary>
    Public Function DectoHex(ByVal Numero As Double) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function

    Public Function DectoHex(ByVal Numero As Byte) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function

    ''' <summary>
    ''' Relies on Hex accepting the object's runtime numeric type.
    ''' </summary>
    Public Function DectoHex(ByVal Numero As Object) As String
        Dim res As String
        res = Hex(Numero)
        DectoHex = res
    End Function
#End Region

    ''' <summary>
    ''' Produces text with a dot as the decimal mark whatever the application culture is; with a
    ''' comma culture, 3,5 becomes 3.5. Every occurrence of the culture's separator is replaced.
    ''' </summary>
    Public Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sSeparador As String
        Dim vR As String = ""

        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            vR = Replace(vOriginal, sSeparador, ".")
        Else
            vR = vOriginal
        End If

        Return vR

    End Function

    ''' <summary>
    ''' The Single is first turned into text by CStr, which uses the current culture, and then its
    ''' separator is swapped for a dot.
    ''' </summary>
    Public Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sSeparador As String
        Dim vR As String = ""

        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            vR = CStr(vOriginal)
            vR = Replace(vR, sSeparador, ".")
        Else
            vR = CStr(vOriginal)
        End If

        Return vR

    End Function

    ''' <summary>
    ''' Same as the Single overload, for a Double.
    ''' </summary>
    Public Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sSeparador As String
        Dim vR As String = ""

        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            vR = CStr(vOriginal)
            vR = Replace(vR, sSeparador, ".")
        Else
            vR = CStr(vOriginal)
        End If

        Return vR

    End Function

    ''' <summary>
    ''' Same as the Single overload, for any value CStr can convert.
    ''' </summary>
    Public Function CorrigeDecimal(ByVal vOriginal As Object) As String
        Dim sSeparador As String
        Dim vR As String = ""

        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            vR = CStr(vOriginal)
            vR = Replace(vR, sSeparador, ".")
        Else
            vR = CStr(vOriginal)
        End If

        Return vR

    End Function

    ''' <summary>
    ''' Pads on the left only. Width 20 and a text of length 7 give Int(10) - Int(3.5) = 7 spaces.
    ''' Text longer than the width gets no padding and is not cut.
    ''' </summary>
    Public Function Centrar(ByVal sTexto As String, ByVal Ancho As Integer) As String
        Dim Inicio As Integer
        Dim strFinal As String

        Inicio = Int(Ancho / 2)
        Inicio = Inicio - Int(Len(sTexto) / 2)
        If Inicio < 0 Then Inicio = 0
        strFinal = StrDup(Inicio, " ") + sTexto
        Return strFinal
    End Function

    ''' <summary>
    ''' Walks backward from the end, collecting characters until it meets a dot. Meeting a backslash
    ''' first, or reaching the start, returns an empty string, so a.txt gives txt, C:\dir.v\file
    ''' gives nothing and a name with no dot gives nothing.
    ''' </summary>
    Public Function SoloExtencion(ByVal nArchivo As String) As String
        Dim Extencion As String
        Dim Letra As String
        Dim Largo As Integer
        Extencion = ""
        Largo = Len(nArchivo)
        Do While Largo > 0
            Letra = Mid(nArchivo, Largo, 1)
            If Letra = "." Then
                Exit Do
            ElseIf Letra = "\" Then
                Extencion = ""
                Exit Do
            End If
            Extencion = Letra + Extencion
            Largo = Largo - 1
        Loop
        If Largo = 0 Then Extencion = ""

        Return Extencion
    End Function

    ''' <summary>
    ''' Uses late binding on ListCount, List and ListIndex, so the object must expose those members.
    ''' The first exact match is selected, and with no match the selection is left as it was.
    ''' </summary>
    Public Sub BuscaItemListCombo(ByVal ItemaBuscar As String, ByVal ListCombo As Object)
        Dim i As Long
        For i = 0 To (ListCombo.ListCount - 1)
            If ListCombo.List(i) = ItemaBuscar Then
                ListCombo.ListIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps only character codes 48 to 57, the ASCII digits 0 to 9, in their original order.
    ''' </summary>
    Public Function EliminaFormatoNum(ByVal St_Num As String) As String
        Dim i As Integer
        Dim St_Salida  As String

        St_Salida = ""

        For i = 1 To Len(St_Num)
            If Asc(Mid(St_Num, i, 1)) > 47 And Asc(Mid(St_Num, i, 1)) < 58 Then
                St_Salida = St_Salida + Mid(St_Num, i, 1)
            End If
        Next

        Return St_Salida

    End Function

    ''' <summary>
    ''' Meant to be called from a KeyDown handler; pressing Enter sends a Tab keystroke to the
    ''' active window so focus moves on. The event is not marked handled.
    ''' </summary>
    Public Sub SaltarConEnter(ByVal e As KeyEventArgs)

        If (e.KeyCode = Keys.Enter) Then
            SendKeys.Send(vbTab)
        End If

    End Sub

    ''' <summary>
    ''' Filters keystrokes for a numeric text box: digits, backspace and the culture's decimal
    ''' separator pass, and all other keys are suppressed. A second separator is refused when the
    ''' text already has one. The return value equals e.Handled, so True means the key was rejected.
    ''' </summary>
    Public Function soloAdmiteNumero(ByVal e As KeyPressEventArgs, ByRef oTexto As TextBox) As Boolean

        If (e.KeyChar <> My.Application.Culture.NumberFormat.NumberDecimalSeparator) Then
            If Not IsNumeric(e.KeyChar) Then
                If e.KeyChar = Chr(8) Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            End If
        Else
            e.Handled = False
        End If

        ' Runs after the first check so it can override it and block a repeated decimal separator.
        If (InStr(oTexto.Text, My.Application.Culture.NumberFormat.NumberDecimalSeparator) > 0 And e.KeyChar = My.Application.Culture.NumberFormat.NumberDecimalSeparator) Then
            e.Handled = True
        End If

        Return e.Handled

    End Function

    ''' <summary>
    ''' Maps an English parity name, ignoring case, to the Parity enum; any unrecognised text gives
    ''' None.
    ''' </summary>
    Public Function valorParidad(ByVal sValor As String) As System.IO.Ports.Parity

        Dim funcionResult As IO.Ports.Parity = IO.Ports.Parity.None
        Dim minSval As String = LCase(sValor)

        Select Case minSval
            Case "none"
                funcionResult = IO.Ports.Parity.None
            Case "odd"
                funcionResult = IO.Ports.Parity.Odd
            Case "even"
                funcionResult = IO.Ports.Parity.Even
            Case "mark"
                funcionResult = IO.Ports.Parity.Mark
            Case "space"
                funcionResult = IO.Ports.Parity.Space
        End Select
        Return funcionResult
    End Function

    ''' <summary>
    ''' Matches the Spanish parity names no, impar, par, marca and espacio, ignoring case; any other
    ''' text gives None.
    ''' </summary>
    Public Function valorParidad(ByVal sValor As String, ByVal hispano As Boolean) As System.IO.Ports.Parity

        Dim funcionResult As IO.Ports.Parity = IO.Ports.Parity.None
        Dim minSval As String = LCase(sValor)

        Select Case minSval
            Case "no"
                funcionResult = IO.Ports.Parity.None
            Case "impar"
                funcionResult = IO.Ports.Parity.Odd
            Case "par"
                funcionResult = IO.Ports.Parity.Even
            Case "marca"
                funcionResult = IO.Ports.Parity.Mark
            Case "espacio"
                funcionResult = IO.Ports.Parity.Space
        End Select
        Return funcionResult
    End Function

    ''' <summary>
    ''' Returns the first selected item in Items order, or Nothing when no item is selected.
    ''' </summary>
    Public Function RetornaItemdeListView(ByVal oLista As ListView) As ListViewItem
        Dim oElem As ListViewItem
        Dim oRes As ListViewItem = Nothing

        For Each oElem In oLista.Items
            If oElem.Selected = True Then
                oRes = oElem
                Exit For
            End If
        Next

        Return oRes

    End Function

#Region "Formato Numeros"

    ''' <summary>
    ''' PadLeft does not cut longer input; a string already at or over Largo_Num comes back
    ''' unchanged.
    ''' </summary>
    Public Function Espacio_Izquierda(ByVal St_Numero As String, ByVal Largo_Num As Integer) As String
        '//Devuelve un Numero cuyo tamaño es fijo, el faltante se rellena con espacios a la Izquierda...
        Return St_Numero.PadLeft(Largo_Num)
    End Function

    Public Function Espacio_Derecha(ByVal St_Numero As String, ByVal Largo_Num As Integer) As String
        '//Devuelve un Numero cuyo tamaño es fijo, el faltante se rellena con espacios a la Derecha...
        Return St_Numero.PadRight(Largo_Num)
    End Function

    ''' <summary>
    ''' Zeros go in front of everything, so 12 at width 5 gives 00012 and a sign stays where it was:
    ''' -12 gives 00-12.
    ''' </summary>
    Public Function Ceros_Izquierda(ByVal St_Numero As String, ByVal Largo_Num As Integer) As String
        '//Devuelve un Numero cuyo tamaño es fijo, el faltante se rellena con ceros a la Izquierda...
        Return St_Numero.PadLeft(Largo_Num, CChar("0"))
    End Function
#End Region

    Public Function fCuotaFinancieraTradicional(ByVal Monto As Double, ByVal I As Single, ByVal n As Integer) As Double

        Dim r As Single

        r = I / 1200

        If r = 0 Then
            fCuotaFinancieraTradicional = Monto / n
        Else
            fCuotaFinancieraTradicional = Monto * r / (1 - (1 + r) ^ (-n))
        End If

        fCuotaFinancieraTradicional = Math.Round(fCuotaFinancieraTradicional, 2)

    End Function

    ''' <summary>
    ''' Creates the folder that holds the file path sArc, recursing first so that a missing parent
    ''' is created before its child. For C:\a\b\f.txt, C:\a is made before C:\a\b.
    ''' </summary>
    Public Sub CreaDireccion(ByVal sArc As String)
        Dim s As String

        s = Solo_Path(sArc)

        If Solo_Path(s) <> "" AndAlso FileIO.FileSystem.DirectoryExists(Solo_Path(s)) = False Then
            CreaDireccion(s)
        End If

        If FileIO.FileSystem.DirectoryExists(s) = False Then
            FileIO.FileSystem.CreateDirectory(s)
        End If

    End Sub

    ''' <summary>
    ''' Scans from the end for the last backslash and returns what precedes it, or an empty string
    ''' if there is no backslash.
    ''' </summary>
    Public Function Solo_Path(ByVal Direccion As String) As String
        Dim res As String = ""
        Dim i As Integer
        Dim Largo As Integer

        Largo = Len(Direccion)
        For i = Largo To 1 Step -1
            If Mid(Direccion, i, 1) = "\" Then
                res = Microsoft.VisualBasic.Left(Direccion, i - 1)
                Exit For
            End If
        Next

        Return res
    End Function

End Module
