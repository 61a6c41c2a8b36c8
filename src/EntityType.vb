' Holds one unit class definition that FileHandlerXML.getEntityTypes fills from XML. It stores the
' class's category, name, nation, production, cost, availability dates, crew and seat role
' strings, member names and texture data. Both methods read texnumber as a comma-separated list,
' and they act only when texfile and texnumber are both set.
Option Explicit On 
Option Strict On


''' <summary>
''' Definizione di una Classe. Descrive il nome della classe, e la data da e a cui è disponibile.
''' </summary>
Friend Class EntityType
 ''' <summary>
 ''' Stays -1 when the XML element has no category child.
 ''' </summary>
 Public category As Integer = -1
 Public type As String 'Classname
 Public nation As Integer 'Nationality
 Public production As Integer
 Public cost As Integer
 ''' <summary>
 ''' Assigning Nothing to a DateTime gives its default value, 01/01/0001, so a class without a date
 ''' element keeps that value.
 ''' </summary>
 Public startdate As DateTime = Nothing 'DateFrom
 Public enddate As DateTime = Nothing 'DateTo
 Public gunner As String
 Public driver As String
 Public charger As String
 Public commander As String
 Public gunner1 As String
 Public gunner2 As String
 Public gunner3 As String
 Public passenger As String
 Public seat1 As String
 Public seat2 As String
 Public seat3 As String
 Public seat4 As String
 Public seat5 As String
 Public seat6 As String
 Public seat7 As String
 Public seat8 As String
 Public seat9 As String
 Public seat10 As String
 Public passenger1 As String
 Public passenger2 As String
 Public passenger3 As String
 Public passenger4 As String
 Public passenger5 As String
 Public passenger6 As String
 Public passenger7 As String
 Public passenger8 As String
 Public passenger9 As String
 Public passenger10 As String
 Public track As String
 ''' <summary>
 ''' Filled with the InnerText of each members/member element, in document order.
 ''' </summary>
 Public members As New ArrayList
 Public texfile As String
 Public texnumber As String
 Public parent As Entity

   Public Function hasTexNumber(ByVal TextureNumber As String) As Boolean
       Dim j As Integer
       Dim l As String

       ' Without a texfile the result is False, even if texnumber lists the number.
       If Not Me.texfile Is Nothing AndAlso Not Me.texnumber Is Nothing Then
           Dim a() As String = Me.texnumber.Split(New Char() {","c})
           For j = 0 To a.Length - 1
               l = a(j)
               ' The comparison is exact and case-sensitive with no trimming, so in "1, 2" the
               ' second entry is " 2" and does not match "2".
               If l.Equals(TextureNumber) Then
                   hasTexNumber = True
                   Exit Function
               End If
           Next
       End If
       hasTexNumber = False
   End Function


   Public Function getTexNumber(ByVal rand As Random) As String
       Dim a() As String
       Dim b As Integer

       If Not Me.texfile Is Nothing AndAlso Not Me.texnumber Is Nothing Then
           a = Me.texnumber.Split(New Char() {","c})
           ' The upper limit is one past the last index, so one extra outcome yields Nothing. For
           ' "3,5", b is 0, 1 or 2, giving "3", "5" or Nothing.
           b = rand.Next(a.Length + 1)
           If b < a.Length Then
           getTexNumber = a(b)
           Else
           getTexNumber = Nothing
           End If
       Else
           getTexNumber = Nothing
       End If
   End Function

End Class
