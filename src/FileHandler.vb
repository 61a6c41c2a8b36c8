Option Explicit On 
Option Strict On

Imports System.IO

''' <summary>
''' Position of one brace in the file: linea is the line index, posiz the character index, aperto
''' True for "{". Searches return linea = -1 when nothing is found.
''' </summary>
Friend Structure Brace
 Public linea As Integer
 Public posiz As Integer
 Public aperto As Boolean

 Public Sub New(ByVal Line As Integer, ByVal Pos As Integer, ByVal Open As Boolean)
  linea = Line
  posiz = Pos
  aperto = Open
 End Sub
End Structure

''' <summary>
''' Leggi un'intero file (il files.bzd che contiene gli oggetti) e costruisce
''' un array contenente i record (ogni riga), in modo da eseguire le seguenti funzioni:
'''  * trova línea che inizia per XXX --> FindData ritorna ({XXX ...}
'''  * ritorna l'intero quadro tra parentesi graffe {XXX ... {yyy}{zzz}...}
''' FileHandler caricherà e leggerà l'intero file e lo rimetterà a posto.
''' </summary>
Friend Class FileHandler

 '''<summary>
 ''' Array che contiene il file
 ''' </summary>
 Protected _filearray As ArrayList = New ArrayList
 Private _filename As String

 ''' <summary>
 ''' Creates a new FileHandler, passing the filename
 ''' </summary>
 ''' <param name="filename">File to load</param>
 Public Sub New(ByVal filename As String)
  Me._filename = filename
 End Sub

 ''' <summary>
 ''' Carica il contenuto del file in memoria (FileAarray)
 ''' </summary>
 ''' <returns>True se file caricato, false se non esiste il file</returns>
 Protected Function ReadFile() As Boolean
  Dim reader As TextReader
  Dim line As String
  If File.Exists(Me._filename) Then
   reader = New StreamReader(Me._filename)
   line = reader.ReadLine()
   Do Until line Is Nothing
    Me._filearray.Add(line)
    line = reader.ReadLine()
   Loop
   reader.Close()
   Return True
  Else
   Return False
  End If
 End Function

 ''' <summary>
 ''' Sovrascrive il file. E' un rebuilder, rimette a posto il file
 ''' uguale a prima
 ''' </summary>
 Public Sub WriteFile()
  Dim writer As TextWriter
  Dim i As Integer
  writer = New StreamWriter(Me._filename)

  For i = 0 To Me._filearray.Count - 1
   writer.WriteLine(Me._filearray(i).ToString())
  Next
  writer.Close()
 End Sub

 ''' <summary>
 ''' Ricerca all'interno del file la parola Key e ritorna l'intero ramo
 ''' </summary>
 ''' <param name="key">chiave da ricercare</param>
 ''' <returns>Il record trovato</returns>
 Public Function FindData(ByVal key As String) As String
  Dim parentese As New Brace(0, 0, False)
  FindData = FindData(key, parentese)
 End Function

 ''' <summary>
 ''' The "{key " form is tried first; the fallback "{key" also matches longer names such as "{keyX".
 ''' start.posiz is used as the search offset on every line scanned, not just the first.
 ''' </summary>
 Public Function FindData(ByVal key As String, ByVal start As Brace) As String
  Dim j As Integer
  Dim posizione As Integer

  For j = start.linea To Me._filearray.Count - 1
   Dim line As String = Me._filearray(j).ToString()
   Dim ricerca As String = "{" & key & " "

   posizione = line.IndexOf(ricerca, start.posiz)

   If posizione = -1 Then
    ricerca = "{" & key
    posizione = line.IndexOf(ricerca, start.posiz)
   End If

   If posizione > -1 Then
    Dim parentese As New Brace(j, posizione, True)

    'Prendi tutto da questa posizione fino al ritorno della parentesi
    FindData = getBraceText(parentese)

    'Rimuovo apertura tag
    If Not FindData Is Nothing Then
     ' Drops the opening tag and the closing brace. Example: "{unit tank}" with key "unit" gives
     ' ricerca "{unit " (6 chars), length 11, Substring(6, 4) = "tank".
     FindData = FindData.Substring(ricerca.Length, FindData.Length - (1 + ricerca.Length))
    End If
    ' The first match ends the search, even when its block is never closed and the result is
    ' Nothing.
    Exit Function
   End If

  Next
  Return Nothing
 End Function

 ''' <summary>
 ''' Like FindData from the start of the file, but returns the block with its braces and key.
 ''' </summary>
 Public Function findSection(ByVal key As String) As String
  Dim j As Integer
  Dim posizione As Integer

  For j = 0 To Me._filearray.Count - 1
   Dim line As String = Me._filearray(j).ToString()
   Dim ricerca As String = "{" & key & " "


   posizione = line.IndexOf(ricerca)
   If posizione = -1 Then
    ricerca = "{" & key
    posizione = line.IndexOf(ricerca)
   End If
   If posizione > -1 Then
    Dim parentese As New Brace(j, posizione, True)
    Return getBraceText(parentese)
   End If
  Next
  Return Nothing
 End Function

 ''' <summary>
 ''' Ricerca all'interno del file la parola Key e ritorna l'intero ramo
 ''' Accumulando fra di loro  Between in A() char
 ''' </summary>
 ''' <param name="key">chiave da ricercare</param>
 ''' <returns>Il record trovato</returns>
 Public Function FindSectionSet(ByVal key As String, ByVal between As String) As String
  Dim ret As String = Nothing
  Dim j As Integer
  Dim posizione As Integer

  For j = 0 To Me._filearray.Count - 1
   Dim line As String = Me._filearray(j).ToString()
   Dim ricerca As String = "{" & key & " "

   posizione = line.IndexOf(ricerca, 0)
   If posizione = -1 Then
    ricerca = "{" & key
    posizione = line.IndexOf(ricerca, 0)
   End If
   If posizione > -1 Then
    Dim parentese As New Brace(j, posizione, True)
    Dim s As String = getBraceText(parentese)
    If Not s Is Nothing Then
     ret = ret & s & between
    End If
   End If
  Next
  If Not ret Is Nothing Then
   If ret.Length > between.Length Then
    Return ret.Substring(0, ret.Length - between.Length)
   End If
  End If
  Return ret
 End Function

 ''' <summary>
 ''' Ritorna l'intero sotto-blocco {....{....{...}...}...}
 ''' Chiamare con la posizione della parentesi aperta {
 ''' </summary>
 ''' <param name="start">Posizione iniziale della parentesi aperta</param>
 ''' <returns>Il testo contenuto fra le parentesi</returns>
 Public Function getBraceText(ByVal start As Brace) As String
  Dim reparto As String = Nothing
  Dim parentesi As Brace = findEndBrace(start)

  If parentesi.linea <> -1 Then
   Dim line As String = Me._filearray(start.linea).ToString()
   If start.linea = parentesi.linea Then
    Return line.Substring(start.posiz, parentesi.posiz + 1 - start.posiz)
   Else
    reparto &= line.Substring(start.posiz) & Environment.NewLine
    Dim j As Integer = start.linea + 1
    While j < parentesi.linea
     reparto &= Me._filearray(j).ToString() & Environment.NewLine
     j += 1
    End While
    reparto &= Me._filearray(j).ToString().Substring(0, parentesi.posiz + 1)
   End If
  End If
  Return reparto
 End Function

 ''' <summary>
 ''' Individua la parentesi di chiusura che chiude il testo in corso
 ''' </summary>
 ''' <param name="start">Dove inizia il brace iniziale</param>
 ''' <returns>Posizione del braceterminale</returns>
 Protected Function findEndBrace(ByVal start As Brace) As Brace
  ' Starts at depth 1 for the brace at start; every later brace, including ones inside quoted
  ' text, changes the depth.
  Dim bracecount As Integer = 1
  Dim posiz As Brace = start

  Do While bracecount > 0
   posiz = findNextBrace(posiz)
   If posiz.linea = -1 Then Return posiz

   If posiz.aperto Then
    bracecount += 1
   Else
    bracecount -= 1
   End If
  Loop

  Return posiz
 End Function


 ''' <summary>
 ''' Ritorna posizione della prossima parentesi ({ o }), da start in poi
 ''' </summary>
 ''' <param name="start">Posizione di partenza</param>
 ''' <returns>Posizione ( Tipo {, linea, posizione )
 ''' linea=-1 se non la trova</returns>
 Protected Function findNextBrace(ByVal start As Brace) As Brace
  Dim posiz As Brace = start
  Do Until posiz.linea >= Me._filearray.Count
   Dim line As String = Me._filearray(posiz.linea).ToString()
   ' Searching from posiz + 1 skips the brace at the current position; after a line change posiz
   ' is -1, so index 0 is searched.
   Dim aperta As Integer = line.IndexOf("{", posiz.posiz + 1)
   Dim chiusa As Integer = line.IndexOf("}", posiz.posiz + 1)

   If aperta = -1 AndAlso chiusa > -1 Then
    posiz.posiz = chiusa
    posiz.aperto = False
    Return posiz

   ElseIf aperta > -1 AndAlso chiusa = -1 Then
    posiz.posiz = aperta
    posiz.aperto = True
    Return posiz
   Else
    'Ce le ho tutte e due
    If aperta > chiusa Then
     posiz.posiz = chiusa
     posiz.aperto = False
     Return posiz
    ElseIf aperta < chiusa Then
     posiz.posiz = aperta
     posiz.aperto = True
     Return posiz
    End If
   End If
   ' Only reached when neither brace is on this line.
   posiz.posiz = -1
   posiz.linea += 1
  Loop
  posiz.linea = -1
  posiz.posiz = -1
  Return posiz
 End Function

 Public Property FileArray() As ArrayList
  Get
   Return _filearray
  End Get
  Set(ByVal Value As ArrayList)
   _filearray = Value
  End Set
 End Property

End Class
