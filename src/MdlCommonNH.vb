Module MdlCommonNH

    '******************************************************************************************************************************
    '* TOOLS
    '******************************************************************************************************************************


    '-----------------------------------------------------------------------------------
    ' IIF : retourne la première ou la seconde valeur suivant le critère boolean
    Public Function IIF(Of T)(ByVal pCondition As Boolean, ByVal pTrue As T, ByVal pFalse As T) As T
        ' Both values are evaluated by the caller before the call, unlike with the If operator, so
        ' neither argument may depend on the condition being true.
        If pCondition Then
            Return pTrue
        Else
            Return pFalse
        End If
    End Function


    '-----------------------------------------------------------------------------------
    ' Convertit un tableau de bytes en chaine séparée par des espaces
    Public Function Array2String(ByVal ptArray() As Byte) As String
        Return Array2String(ptArray, " ")
    End Function
    ' Convertit un tableau de bytes en chaine séparée par un séparateur donné
    Public Function Array2String(ByVal ptArray() As Byte, ByVal pSeparator As String) As String
        Dim lBuilder = New System.Text.StringBuilder
        For lK As Integer = 0 To ptArray.GetUpperBound(0)
            ' A separator goes before every byte, and the Trim then removes the leading one. Trim
            ' treats the separator's characters as a set, not as a whole string. Example: {&H0A,
            ' &HFF} gives "0A FF"; an empty array gives "".
            lBuilder.Append(pSeparator)
            lBuilder.Append(ptArray(lK).ToString("X2"))
        Next
        Return lBuilder.ToString.Trim(pSeparator.ToCharArray)
    End Function


    '-----------------------------------------------------------------------------------
    ' Formate une chaine avec des arguments
    Public Function Format(ByVal pStr As String, ByVal ParamArray ptObjects() As Object) As String
        Return String.Format(pStr, ptObjects)
    End Function

    '-----------------------------------------------------------------------------------
    ' Retoure un caractère en fonction de son code
    '  pInt : code unicode du caractère recherché
    Public Function GetCharFromInt(ByVal pInt As Integer) As Char
        ' A code point above &HFFFF gives a surrogate pair, and only its high surrogate is
        ' returned. Values in the surrogate range or above &H10FFFF throw
        ' ArgumentOutOfRangeException.
        Return Char.ConvertFromUtf32(pInt).ToCharArray()(0)
    End Function

    '-----------------------------------------------------------------------------------
    ' indique si une valeur est contenue dans un intervalle
    Public Function ContainsIn(ByVal pValue As Integer, ByVal pMin As Integer, ByVal pMax As Integer) As Boolean
        ' Both bounds are inclusive.
        Return pValue >= pMin And pValue <= pMax
    End Function

    '-----------------------------------------------------------------------------------
    ' Retourne un nombre aléatoire dans une intervalle
    ' One generator for all calls: new ones made in the same clock tick give the same values.
    Private mRandom As New Random
    Public Function Rand(ByVal pMin As Integer, ByVal pMax As Integer) As Integer
        ' The upper bound is exclusive, so Rand(1, 6) returns 1 to 5. A pMin greater than pMax
        ' throws ArgumentOutOfRangeException.
        Rand = mRandom.Next(pMin, pMax)
    End Function

    '-----------------------------------------------------------------------------------
    ' Permer une Sleep d'un temps donné
    ' -> encapsule le Thread.Sleep() en vue d'une future modification "propre" du bloquage 
    '    du programme durant le temps d'attente
    Public Sub Sleep(ByVal pTime As Integer)
        ' This blocks the calling thread; on the UI thread the form stops responding for that
        ' time.
        Threading.Thread.Sleep(pTime)
    End Sub


    Public Function GetMD5String(ByVal pStr As String) As String
        Dim lClearBytes() As Byte
        Dim lHashedBytes() As Byte
        Dim lUe As New System.Text.UnicodeEncoding
        Dim lMd5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        ' UnicodeEncoding gives UTF-16 little-endian bytes, so the hash differs from one taken
        ' over UTF-8 text. The 16-byte hash becomes a 24-character Base64 string.
        lClearBytes = lUe.GetBytes(pStr)
        lHashedBytes = lMd5.ComputeHash(lClearBytes)
        Return Convert.ToBase64String(lHashedBytes)
    End Function


    '****************************************************************************
    '* ASSOCIATION VALEURS SIGNEES/NON SIGNEES
    '****************************************************************************

    '=========================================================================
    ' Retourne un 64 bits non signé 
    ' /!\: Ne retourne pas un nombre >0x7FFFFFFF, le nombre est signé par défaut
    '=========================================================================
    Public Function GetUInt64(ByVal pValue As Integer) As ULong
        ' Non-negative values are widened unchanged.
        If pValue >= 0 Then Return pValue

        ' A negative value maps to its 32-bit two's complement reading, pValue + 2^32. Example: -1
        ' gives &H7FFFFFFF + &H7FFFFFFF + 1 = &HFFFFFFFF, and Integer.MinValue gives &H80000000.
        ' For negative pValue, pValue - Integer.MinValue cannot overflow.
        Return &H7FFFFFFFUL + CULng(pValue - Integer.MinValue) + 1UL
    End Function



    '****************************************************************************
    '* CONVERSIONS DIVERSES
    '****************************************************************************

    '=========================================================================
    ' Convertit des Secondes en Jours:Heures:Min:Sec
    '=========================================================================
    Public Function SecToHMS(ByVal pSec As Integer) As String
        Dim lResult As String = ""
        ' Example: 90061 gives "1j 01:01:01". The day count is not padded and has no upper limit.
        lResult = String.Format(":{0:00}", pSec Mod 60)

        pSec = pSec \ 60
        lResult = String.Format(":{0:00}", pSec Mod 60) & lResult

        pSec = pSec \ 60
        lResult = String.Format("j {0:00}", pSec Mod 24) & lResult

        pSec = pSec \ 24
        lResult = pSec & lResult

        SecToHMS = lResult
    End Function
    '=========================================================================
    ' Calcule un CRC16
    ' RQ: Calcul du CRC16 modbus et autres
    '=========================================================================
    Public Function CalcCRC16(ByVal ptByte() As Byte, Optional ByVal pExistCRC As Boolean = False) As UShort
        ' Modbus CRC-16: start at 0xFFFF, take each byte least significant bit first, and use the
        ' reflected polynomial 0xA001. The value stays within 16 bits, so the Integer converts to
        ' UShort without loss. Empty input returns 0xFFFF.
        Dim lCRC As Integer
        lCRC = &HFFFF

        ' With pExistCRC the last two bytes, which hold a received CRC, are left out. Example: an
        ' 8-byte frame is checked over indices 0 to 5. Arrays of one or two bytes then give
        ' 0xFFFF.
        For lK As Integer = 0 To ptByte.GetUpperBound(0) - IIf(pExistCRC, 2, 0) ' on retire les 2 derniers octets si on spécifie le CRC comme existant
            lCRC = lCRC Xor ptByte(lK)

            For lL As Integer = 0 To 7
                Dim lCheckParity As Boolean = False
                ' The low bit is tested before the shift drops it. When it was 1, the shifted
                ' value is XORed with 0xA001.
                If lCRC Mod 2 <> 0 Then lCheckParity = True
                lCRC = lCRC \ 2
                If lCheckParity Then lCRC = &HA001 Xor lCRC
            Next
        Next

        Return lCRC
    End Function
    '=========================================================================
    ' Convertit un tableau de bytes en UShort (CRC)
    '  -> le dernier octet reçu est le MSB
    '=========================================================================
    Public Function ByteArrayToUShortCRC(ByVal ptByte() As Byte) As UShort
        ' The CRC is read from the last two bytes, low byte first as Modbus sends it. Example:
        ' {.., &H21, &H43} gives &H4321. Arrays shorter than two bytes return 0.
        Dim lIndex As Integer = ptByte.GetUpperBound(0)
        If lIndex < 1 Then Return 0

        Return CType(ptByte(lIndex) * 256 + ptByte(lIndex - 1), UShort)
    End Function
    '=========================================================================
    ' Convertit un UShort en tableau de bytes ( avec considérations CRC )
    ' L'octet contenu dans le CRC est comme le résultat du Calcul du Modbus
    ' Si le CRC est 4321H alors la meilleur représentation est dans t(0)
    ' et t(1)
    ' t(0) = 21H  et  t(1) = 43H  ( t = tableau de 2 octets )
    '=========================================================================
    Public Function UShortToByteArrayCRC(ByVal pCRC As UShort) As Byte()
        ' This is the inverse of ByteArrayToUShortCRC, low byte first. That is the opposite of
        ' ToByteArray(UShort), which puts the high byte first.
        Dim ltByte(1) As Byte
        ltByte(0) = CByte(pCRC And &HFF)
        ltByte(1) = CByte((pCRC And &HFF00) \ &H100)
        Return ltByte
    End Function



    '****************************************************************************
    '* CONVERSIONS DIVERSES ENTRE STREAM/ARRAYBYTE/ARRAYE<T>
    '****************************************************************************

    '=========================================================================
    ' Retourne une portion d'une tableau d'octets sous forme d'un nouveau tableau
    ' RQ: Fonction utile pour couper dans un tableau obtenu par UdpClient.Receive
    '=========================================================================
    Public Function GetArrayRange(ByVal ptByte() As Byte, ByVal pOffset As Integer, ByVal pLength As Integer) As Byte()
        Dim list As New System.Collections.Generic.List(Of Byte)
        list.AddRange(ptByte)
        ' The result is a new array. Throws ArgumentException when pOffset + pLength is past the
        ' end of the source, and ArgumentOutOfRangeException for negative values.
        Return list.GetRange(pOffset, pLength).ToArray
    End Function

    '=========================================================================
    ' Conversion ArrayBytes -> Stream
    '=========================================================================
    Public Function ByteArrayToStream(ByRef pBytes() As Byte) As IO.Stream
        Dim TmpStream As New IO.MemoryStream
        ' The stream is left positioned at its end, so a reader must set Position to 0 first.
        TmpStream.Write(pBytes, 0, pBytes.Length)
        Return TmpStream
    End Function


    '****************************************************************************
    '* TYPES DE DONNEES
    '****************************************************************************

    '=========================================================================
    ' LISTE DES VALEURS DU HEXA A INDICE DE 0
    'RQ: Utile pour des drapeaux dont la liste est stockée dans une chaine de 
    '    caractéres écrite en hexa
    '   ex : Chaine de drapeaux :  "234" (sous forme hexa) 
    '=========================================================================
    Public Function Hex2IntArray(ByVal pStr As String) As Integer()
        ' Returns the indices of the set flags in ascending order. Example: "234" gives {2, 4, 5,
        ' 9} and "0D" gives {0, 2, 3}.
        Dim list As New Generic.List(Of Integer)
        Dim ltBool() As Boolean = Hex2BoolArray(pStr)

        For lK As Integer = 0 To ltBool.Length - 1
            If ltBool(lK) Then list.Add(lK)
        Next

        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une chaine en tableau de boolean ( 0x011 -> 0,0,1,0 )
    '  Chaque caractère de la chaine est transformé en 4 valeurs boolean
    '  "0" -> 0,0,0,0
    '  "D" -> 1,1,0,1 (13 en hexa)
    '  Avec pStr = "0D" on obtient un tableau de taille 8 (0,0,0,0,1,0,1,1)
    '   -> Pour avoir la réponse oardonnée il faut lire à rebours
    ' 0D = 0 pour l'indice N°1  ( D  = valeur B 8 4 2 1 = 1 1 0 1)
    ' 0D = D pour l'indice N°2  ( 0  = valeur B 8 4 2 1 = 0 0 0 0)
    '=========================================================================
    Public Function Hex2BoolArray(ByVal pStr As String) As Boolean()
        Dim lReversed As String = ""
        ' Each hex character gives four flags; an empty string gives an empty array.
        Dim ltBool(pStr.Length * 4 - 1) As Boolean
        ' The string is reversed so that its last character supplies flags 0 to 3, the one before
        ' it flags 4 to 7, and so on.
        For lK As Integer = pStr.Length - 1 To 0 Step -1
            lReversed = lReversed & pStr.Substring(lK, 1)
        Next
        For lk As Integer = 0 To lReversed.Length - 1
            Dim lDigit As Integer = Integer.Parse(lReversed.Substring(lk, 1), Globalization.NumberStyles.HexNumber)
            ' Within one character, flags go from bit value 1 up to 8. Example: "0D" gives True,
            ' False, True, True, False, False, False, False. A character that is not a hex digit
            ' throws a FormatException.
            ltBool(lk * 4 + 0) = (lDigit And 1) > 0 '# 0001
            ltBool(lk * 4 + 1) = (lDigit And 2) > 0 '# 0010
            ltBool(lk * 4 + 2) = (lDigit And 4) > 0 '# 0100
            ltBool(lk * 4 + 3) = (lDigit And 8) > 0 '# 1000
        Next
        Return ltBool
    End Function

    '=========================================================================
    ' Ajoute un tableau a un autre et retourne le tout
    '=========================================================================
    Public Function Append(Of T)(ByVal pTab1 As Generic.IEnumerable(Of T), ByVal pTab2 As Generic.IEnumerable(Of T)) As T()
        Dim list As New Generic.List(Of T)
        list.AddRange(pTab1)
        list.AddRange(pTab2)
        Return list.ToArray
    End Function
    Public Function Append(Of T)(ByVal pTab As Generic.IEnumerable(Of T), ByVal pItem As T) As T()
        Dim list As New Generic.List(Of T)
        list.AddRange(pTab)
        list.Add(pItem)
        Return list.ToArray
    End Function

    '=========================================================================
    ' Retourne la première valeur double de tableaux
    ' Retourne la valeur du défault du type T ( valeur si inexistant )
    '=========================================================================
    Public Function GetFirstDuplicate(Of T)(ByVal pArray As Generic.IEnumerable(Of T)) As T
        Dim ltItems() As T = pArray.ToArray
        For Each lItem As T In ltItems
            ' An item counts as a duplicate when its first and last positions differ, compared
            ' with Equals. The result is the earliest element whose value appears again. Cost
            ' grows with the square of the length.
            If Array.IndexOf(ltItems, lItem) = Array.LastIndexOf(ltItems, lItem) Then Continue For
            Return lItem
        Next
        ' This is the default of T, so for value types a duplicated 0 or False cannot be told
        ' apart from no duplicate.
        Return Nothing
    End Function

    '=========================================================================
    ' Permet de d'obtenir la liste de tableaux à partir d'une liste de valeurs
    '     pSplitter() : les tableaux sont coupés par valeurs égales à cette liste
    '=========================================================================
    Public Function Split(Of T)(ByVal pArray As Generic.IEnumerable(Of T), ByVal pSplitter As T) As T()()
        ' For a value type T this test is always False.
        If pSplitter Is Nothing Then Throw New ArgumentException("This parameter can't be Null", "pSplitter")

        Dim ltFinalList As New Generic.List(Of T())
        Dim ltCurList As New Generic.List(Of T)

        For Each lItem As T In pArray
            ' Equals is called on each element, so null elements throw. Consecutive separators, or
            ' one at either end, produce empty arrays.
            If lItem.Equals(pSplitter) Then
                ltFinalList.Add(ltCurList.ToArray)
                ltCurList.Clear()
            Else
                ltCurList.Add(lItem)
            End If
        Next

        ' The last segment is always added, so the result has one more array than there are
        ' separators, and empty input gives a single empty array. Example: {1, 0, 2, 0, 0} split
        ' on 0 gives {1}, {2}, {}, {}.
        ltFinalList.Add(ltCurList.ToArray)
        ltCurList.Clear()

        Return ltFinalList.ToArray
    End Function

    '============================================================================================
    ' Exécute une action sur chacun des éléments de List
    '============================================================================================
    Public Sub Execute(Of T)(ByVal pList As Generic.IEnumerable(Of T), ByVal pAction As Action(Of T))
        For Each lItem As T In pList
            pAction.Invoke(lItem)
        Next
    End Sub

    '=========================================================================
    ' Indique si une liste d'items contient 1 ou + items d'un tableau 
    '=========================================================================
    Public Function Contains(Of T)(ByVal pList1 As Generic.IEnumerable(Of T), _
                                   ByVal pContainList() As T) As Boolean
        ' Returns True as soon as one item of pContainList is found; an empty pContainList gives
        ' False.
        For Each lItem As T In pContainList
            If pList1.Contains(lItem) Then Return True
        Next

        Return False
    End Function

    '****************************************************************************
    '* TOBYTEARRAY
    '****************************************************************************


    '=========================================================================
    ' Conversion String -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pStr As String, _
                                ByVal pEncoding As System.Text.Encoding) As Byte()
        Return pEncoding.GetBytes(pStr)
    End Function
    Public Function ToByteArray(ByVal pStr As String) As Byte()
        Return ToByteArray(pStr, System.Text.Encoding.UTF8)
    End Function
    '=========================================================================
    ' Conversion Char -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Char) As Byte()
        ' BitConverter follows the machine's byte order; on little-endian Windows, Reverse puts
        ' the most significant byte first. Example: 'A' (U+0041) gives {&H00, &H41}.
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Conversion Byte -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pByte As Byte) As Byte()
        Dim resB(0) As Byte
        resB.SetValue(pByte, 0)
        Return resB
    End Function
    '=========================================================================
    ' Conversion SByte -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As SByte) As Byte()
        If pValue >= 0 Then Return ToByteArray(CByte(pValue))
        ' A negative value maps to its two's complement byte. Example: -1 gives &HFF and -128
        ' gives &H80.
        Return ToByteArray(CByte(&H100 + pValue))
    End Function
    '=========================================================================
    ' Conversion UShort -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As UShort) As Byte()
        ' Example: &H1234 gives {&H12, &H34}.
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un Int16 -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Int16) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un UInt32 -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As UInt32) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un Int32 -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Int32) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un UInt64 -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As UInt64) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function

    '=========================================================================
    ' Convertit un Int64 -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Int64) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un Single (Float) -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Single) As Byte()
        ' These are the IEEE 754 bits, most significant byte first. Example: 1.0F gives {&H3F,
        ' &H80, &H00, &H00}.
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function
    '=========================================================================
    ' Convertit un Double (Double) -> ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pValue As Double) As Byte()
        Return System.BitConverter.GetBytes(pValue).Reverse.ToArray
    End Function

    '=========================================================================
    ' Convertit un tableau de string en ArrayBytes
    ' option -> ajouter un caractere 0x00 entre chaque valeur
    '=========================================================================
    Public Function ToByteArray(ByVal pStr() As String, _
                                ByVal pEncoding As System.Text.Encoding, _
                                ByVal pIgnoreEmptyString As Boolean) As Byte()
        Dim list As New Generic.List(Of Byte)
        ' The terminator is the encoded form of character 0, so it is one byte in UTF-8 and two in
        ' UTF-16.
        Dim dbZero() As Byte = ToByteArray(New String(Convert.ToChar(0), 1), pEncoding)
        For Each lStr As String In pStr
            ' When empty strings are kept, each one adds a bare terminator.
            If pIgnoreEmptyString AndAlso lStr.Length = 0 Then Continue For

            list.AddRange(ToByteArray(lStr, pEncoding))
            list.AddRange(dbZero)
        Next
        ' A final extra terminator means the output always ends with two terminators. Example:
        ' {"ab", "c"} in UTF-8 gives 61 62 00 63 00 00, and an empty array gives a single 00.
        list.AddRange(dbZero)
        Return list.ToArray
    End Function
    Public Function ToByteArray(ByVal pStr() As String, _
                                ByVal pEncoding As System.Text.Encoding) As Byte()
        Return ToByteArray(pStr, pEncoding, True)
    End Function
    Public Function ToByteArray(ByVal pStr() As String) As Byte()
        Return ToByteArray(pStr, System.Text.Encoding.UTF8, True)
    End Function

    '=========================================================================
    ' Convertit une liste générique de Char en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Char)) As Byte()
        ' Each Char becomes two bytes, high byte first, with no text encoding. ToByteArray(String)
        ' uses UTF-8 instead.
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Char In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de Byte en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Byte)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Byte In pList
            list.Add(lValue)
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de SByte en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of SByte)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As SByte In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function

    '=========================================================================
    ' Convertit une liste générique de Int32 en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Int32)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Int32 In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de UInt32 en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of UInt32)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As UInt32 In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de Int64 en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Int64)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Int64 In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de UInt64 en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of UInt64)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As UInt64 In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function

    '=========================================================================
    ' Convertit une liste générique de Single (Float) en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Single)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Single In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function
    '=========================================================================
    ' Convertit une liste générique de Double (Double) en ArrayBytes
    '=========================================================================
    Public Function ToByteArray(ByVal pList As Generic.IEnumerable(Of Double)) As Byte()
        Dim list As New Generic.List(Of Byte)
        For Each lValue As Double In pList
            list.AddRange(ToByteArray(lValue))
        Next
        Return list.ToArray
    End Function


    '****************************************************************************
    '* GENERIQUES
    '****************************************************************************

    '=========================================================================
    ' Lit une variable de façon synchronisée ( Thread safe )
    ' Ecrit une variable de façon synchronisée ( Thread safe )
    '=========================================================================
    Public Function VolatileRead(Of T)(ByRef Address As T) As T
        Dim returnvalue As T = Address
        ' The barrier after the read keeps later reads and writes from moving before it.
        Threading.Thread.MemoryBarrier()
        Return (returnvalue)
    End Function
    Public Sub VolatileWrite(Of T)(ByRef Address As T, ByVal Value As T)
        ' The barrier before the write keeps earlier reads and writes from moving after it.
        Threading.Thread.MemoryBarrier()
        Address = Value
    End Sub

    '=========================================================================
    ' Compare 2 List génériques (Array, List, Queue)
    ' RQ: Indique si 2 listes sont identiques
    '=========================================================================
    Public Function IsEquals(Of T)(ByVal pArray1 As Generic.IEnumerable(Of T), _
                                   ByVal pArray2 As Generic.IEnumerable(Of T)) As Boolean
        ' Order is ignored and items are not matched one to one: {1, 1, 2} and {1, 2, 2} compare
        ' as equal. Each sequence is enumerated several times, so lazy queries run again.
        If pArray1.Count <> pArray2.Count Then Return False
        If pArray1.Count(Function(pItem) pArray2.Contains(pItem)) <> pArray1.Count Then Return False
        Return True
    End Function

    '=========================================================================
    ' Retourne les différences de 2 List génériques (Array, List, Queue)
    ' RQ: Retourne éléments présents uniquement dans List1 - éléments présents uniquement dans List2
    '=========================================================================
    Public Function GetDifference(Of T)(ByVal pArray1 As Generic.IEnumerable(Of T), _
                                        ByVal pArray2 As Generic.IEnumerable(Of T)) As tDifference(Of T)()
        Dim list As New Generic.List(Of tDifference(Of T))
        ' These are lazy queries, evaluated in the loops below. Items present in both lists are
        ' left out, and duplicates within one list give one entry each.
        Dim listA = pArray1.Where(Function(lItem As T) Not pArray2.Contains(lItem))
        Dim listB = pArray2.Where(Function(lItem As T) Not pArray1.Contains(lItem))

        ' Items only in pArray1 come first with PresentDans1 True, then items only in pArray2 with
        ' PresentDans2 True.
        For Each lItem As T In listA
            list.Add(New tDifference(Of T)(True, False, lItem))
        Next
        For Each lItem As T In listB
            list.Add(New tDifference(Of T)(False, True, lItem))
        Next

        Return list.ToArray
    End Function
    '******************************************************************************************************************************
    '* STRUCTURES
    '******************************************************************************************************************************
    Public Structure tDifference(Of T)
        ''' <summary>
        ''' The setters are private, so these fields are set only by the constructor and an instance
        ''' cannot be changed from outside.
        ''' </summary>
        Private mPresentDans1 As Boolean
        Private mPresentDans2 As Boolean
        Private mValue As T

        Public Sub New(ByVal p1 As Boolean, ByVal p2 As Boolean, ByVal pData As T)
            PresentDans1 = p1
            PresentDans2 = p2
            Value = pData
        End Sub
        Public Property PresentDans1() As Boolean
            Get
                Return mPresentDans1
            End Get
            Private Set(ByVal value As Boolean)
                mPresentDans1 = value
            End Set
        End Property
        Public Property PresentDans2() As Boolean
            Get
                Return mPresentDans2
            End Get
            Private Set(ByVal value As Boolean)
                mPresentDans2 = value
            End Set
        End Property
        Public Property Value() As T
            Get
                Return mValue
            End Get
            Private Set(ByVal value As T)
                mValue = value
            End Set
        End Property
    End Structure

    '******************************************************************************************************************************
    '* VAR
    '******************************************************************************************************************************

    Private mTC_LastValue As Integer = 0 ' numéro candidat au prochain 'TickCount'
    Private mTC_TranslateValue As Long = 0 ' Valeur permettant de rectifier le 'TickCount' avec le dépassement de 'TickCount' 

    '******************************************************************************************************************************
    '* PROPERTIES
    '******************************************************************************************************************************

    '=========================================================================
    ' Retourne un Tick de temps croissant
    ' RQ: Utile pour calculer une durée sans tenir compte du changement de seconde
    '=========================================================================
    Public ReadOnly Property TickCount() As Long
        Get
            ' Returns milliseconds as a Long that keeps growing when the 32-bit
            ' Environment.TickCount wraps, so the difference between two reads stays positive. It
            ' must be read at least once per wrap period of Environment.TickCount (about 49.7
            ' days), because one read cannot tell how many wraps it missed.
            Dim newValue As Integer

            ' Both fields at zero mark the first read. The running value then starts from the
            ' current tick, kept non-negative, rather than from zero.
            If mTC_LastValue = 0 And mTC_TranslateValue = 0 Then
                mTC_LastValue = (Environment.TickCount)
                If mTC_LastValue >= 0 Then
                    mTC_TranslateValue = mTC_LastValue
                Else
                    mTC_TranslateValue = (mTC_LastValue And Integer.MaxValue) Or &H10000000
                End If
            End If

            newValue = Environment.TickCount
            If newValue < mTC_LastValue Then
                ' Environment.TickCount jumped from Integer.MaxValue to Integer.MinValue since the
                ' last read, so the time is measured on both sides of the jump. Example: last
                ' 2147483000 and new -2147483000 add 647 + 648 = 1295 ms.
                mTC_TranslateValue += (Integer.MaxValue - mTC_LastValue) + (newValue - Integer.MinValue)
            Else
                ' This is the normal case, including the move from negative to positive values.
                ' The delta is the milliseconds since the previous read.
                mTC_TranslateValue += newValue - mTC_LastValue
            End If

            ' This must be stored after the delta is added, because the next read measures from
            ' it.
            mTC_LastValue = newValue
            Return mTC_TranslateValue
        End Get
    End Property


    '******************************************************************************************************************************
    '* EVENT de log
    '******************************************************************************************************************************

    Public Delegate Sub DglEvtAddLog(ByVal pMessage As String)

    '=========================================================================
    ' Envoi d'un message de Log
    '============================================================================================
    Public Event EvtAddLog As DglEvtAddLog

    '=========================================================================
    ' Envoi d'un message de LOG (exception)
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pEx As Exception)
        ' Logs the full ToString, including the stack trace. It goes through the unformatted
        ' overload, so any braces are kept.
        AddLog(pInFile, pHigh, pEx.ToString)
    End Sub

    '=========================================================================
    ' Envoi d'un message de LOG formaté avec un paramètre
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pText As String, ByVal pParam1 As Object)
        ' pText is a composite format string, so literal braces must be doubled or String.Format
        ' throws a FormatException. Messages that contain braces should use the overload without
        ' parameters.
        AddLog(pInFile, pHigh, String.Format(pText, pParam1))
    End Sub
    '=========================================================================
    ' Envoi d'un message de LOG formaté avec 2 paramètres
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pText As String, ByVal pParam1 As Object, ByVal pParam2 As Object)
        AddLog(pInFile, pHigh, String.Format(pText, pParam1, pParam2))
    End Sub
    '=========================================================================
    ' Envoi d'un message de LOG formaté avec 3 paramètres
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pText As String, ByVal pParam1 As Object, ByVal pParam2 As Object, ByVal pParam3 As Object)
        AddLog(pInFile, pHigh, String.Format(pText, pParam1, pParam2, pParam3))
    End Sub
    '=========================================================================
    ' Envoi d'un message de LOG formaté avec un tableau de Paramètre
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pText As String, ByVal pParams() As Object)
        AddLog(pInFile, pHigh, String.Format(pText, pParams))
    End Sub
    '=========================================================================
    ' Envoi d'un message de LOG
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, ByVal pText As String)
        AddLog(pInFile, pHigh, False, pText)
    End Sub
    '=========================================================================
    ' Envoi d'un message de LOG
    '============================================================================================
    Public Sub AddLog(ByVal pInFile As Boolean, ByVal pHigh As Boolean, _
                      ByVal pInternalError As Boolean, _
                      ByVal pText As String)
        If pInFile Then
            ' There is one file per calendar day in the application's folder, named from the date
            ' at the moment of the call. It is opened and closed on every call.
            Dim objWriter As IO.StreamWriter = IO.File.AppendText(IO.Path.Combine(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), String.Format("Log_{0:yyyy-MM-dd}.txt", Date.Now)))
            If pInternalError Then
                objWriter.WriteLine()
                objWriter.WriteLine(New String("!"c, 80))
            End If
            ' The arguments are time stamp, text and flag, but the flag {2} is placed before the
            ' text {1}. pHigh shows as "H", otherwise as a space.
            objWriter.WriteLine("{0:dd/MM/yyyy HH:mm:ss} ({2}) : {1}", Date.Now, pText, IIF(pHigh, "H", " "))
            If pInternalError Then
                objWriter.WriteLine(New String("!"c, 80))
                objWriter.WriteLine()
            End If
            objWriter.Close()
            objWriter = Nothing
        End If
        Try
            ' Internal errors go to the file only. The event line carries the time without the
            ' date.
            If Not pInternalError Then RaiseEvent EvtAddLog(String.Format("{0:HH:mm:ss} ({1}) : {2}", Date.Now, IIF(pHigh, "H", " "), pText))
        Catch ex As Exception
            ' The failure is written with pInternalError True, which skips the event, so a handler
            ' that throws cannot cause endless recursion. In the file it is framed by rows of "!".
            AddLog(True, True, True, ex.ToString)
        End Try
    End Sub


    '*************************************************************************************
    '* BITMAPS
    '*************************************************************************************


    Public Function Img_Superpose(ByVal ImageFond As System.Drawing.Image, _
                                  ByVal ImageOver As System.Drawing.Image) As System.Drawing.Image
        ' This overload disposes both source images.
        Return Img_Superpose(ImageFond, ImageOver, True)
    End Function
    Public Function Img_Superpose(ByVal ImageFond As System.Drawing.Image, _
                                  ByVal ImageOver As System.Drawing.Image, _
                                  ByVal pDisposeSourceImages As Boolean) As System.Drawing.Image
        ' Drawing goes on the clone, so the background can be disposed below. The caller owns the
        ' returned image.
        Dim ImageDest As System.Drawing.Image = CType(ImageFond.Clone, System.Drawing.Image)


        Dim GFX As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ImageDest)

        ' The overlay is drawn from the top-left corner at its own pixel size, whatever its
        ' resolution, and parts outside the background are cut off.
        GFX.DrawImage(ImageOver, New System.Drawing.Rectangle(0, 0, ImageOver.Width, ImageOver.Height))
        GFX.Dispose()

        If pDisposeSourceImages Then
            ImageFond.Dispose()
            ImageOver.Dispose()
        End If

        Return ImageDest
    End Function


    Public Function Img_GrayScale(ByVal pImageSource As System.Drawing.Image) As System.Drawing.Image
        ' By default the weights are equal and the source image is disposed.
        Return Img_GrayScale(pImageSource, False, True)
    End Function
    Public Function Img_GrayScale(ByVal pImageSource As System.Drawing.Image, ByVal pCorrected As Boolean) As System.Drawing.Image
        Return Img_GrayScale(pImageSource, pCorrected, True)
    End Function
    ''' <summary>
    ''' Retourne une image en Gris
    ''' </summary>
    ''' <param name="pImageSource">Image source</param>
    ''' <param name="pCorrected">Passer à True pour appliquer une pondération de luminance à l'image.</param>
    ''' <param name="pDispose">Passer à True pour disposer l'image passée en source</param>
    ''' <returns>Image en niveaux de gris</returns>
    Public Function Img_GrayScale(ByVal pImageSource As System.Drawing.Image, ByVal pCorrected As Boolean, ByVal pDispose As Boolean) As System.Drawing.Image
        ' The destination is a new 32-bit ARGB bitmap the size of the source.
        Dim ImageDest As System.Drawing.Bitmap = New System.Drawing.Bitmap(pImageSource.Width, pImageSource.Height)
        Dim ColorMatrix As System.Drawing.Imaging.ColorMatrix
        Dim GFX As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ImageDest)
        Dim Attributes As System.Drawing.Imaging.ImageAttributes

        If Not pCorrected Then
            ' Each output channel gets the same weighted sum of red, green and blue, so the result
            ' is grey, and alpha passes unchanged. Each weight is a third, so grey pixels keep their
            ' level.
            ColorMatrix = New System.Drawing.Imaging.ColorMatrix(New Single()() _
            {New Single() {1 / 3.0F, 1 / 3.0F, 1 / 3.0F, 0, 0},
             New Single() {1 / 3.0F, 1 / 3.0F, 1 / 3.0F, 0, 0},
             New Single() {1 / 3.0F, 1 / 3.0F, 1 / 3.0F, 0, 0},
             New Single() {0, 0, 0, 1, 0},
             New Single() {0, 0, 0, 0, 1}})
        Else
            ' The luminance weights 0.3, 0.59 and 0.11 add up to 1, so grey pixels keep their
            ' level; pure red 255 gives about 77.
            ColorMatrix = New System.Drawing.Imaging.ColorMatrix(New Single()() _
                        {New Single() {0.3F, 0.3F, 0.3F, 0, 0},
                         New Single() {0.59F, 0.59F, 0.59F, 0, 0},
                         New Single() {0.11F, 0.11F, 0.11F, 0, 0},
                         New Single() {0, 0, 0, 1, 0},
                         New Single() {0, 0, 0, 0, 1}})
        End If


        Attributes = New System.Drawing.Imaging.ImageAttributes

        Attributes.SetColorMatrix(ColorMatrix)
        GFX.DrawImage(pImageSource, _
                      New System.Drawing.Rectangle(0, 0, pImageSource.Width, pImageSource.Height), _
                      0, _
                      0, _
                      pImageSource.Width, _
                      pImageSource.Height, _
                      System.Drawing.GraphicsUnit.Pixel, _
                      Attributes)

        GFX.Dispose()
        Attributes.Dispose()

        ' The source is disposed only after drawing has read all of its pixels.
        If pDispose Then pImageSource.Dispose()

        Return ImageDest

    End Function

End Module
