Option Strict On
Option Explicit On
Imports System.Text

Public NotInheritable Class Encryption
    Private Sub New()
    End Sub

    Public Shared Function DecryptCustomerID(encryptedCustomerID As String) As String
        Dim retStr As New StringBuilder()

        If Not String.IsNullOrEmpty(encryptedCustomerID) Then
            Dim iter As Integer = 0
            Dim nextCharOdd As Boolean = True
            Dim c As Char

            Do While iter < encryptedCustomerID.Length
                c = encryptedCustomerID.Chars(iter)

                If nextCharOdd Then
                    Select Case encryptedCustomerID.Chars(iter)
                        Case "J"c : retStr.Append("0"c)
                        Case "x"c : retStr.Append("1"c)
                        Case "q"c : retStr.Append("2"c)
                        Case "R"c : retStr.Append("3"c)
                        Case "-"c : retStr.Append("4"c)
                        Case "W"c : retStr.Append("5"c)
                        Case "@"c : retStr.Append("6"c)
                        Case "d"c : retStr.Append("7"c)
                        Case "B"c
                            ' If the character after it is an "i" then it is really an 8, otherwise, just add B alone
                            If (iter + 1 < encryptedCustomerID.Length AndAlso encryptedCustomerID.Chars(iter + 1) = "i"c) Then
                                retStr.Append("8"c)
                                iter += 1
                            Else
                                retStr.Append(c)
                            End If

                        Case "C"c : retStr.Append("9"c)
                        Case Else : retStr.Append(c)
                    End Select
                Else
                    Select Case encryptedCustomerID.Chars(iter)
                        Case "K"c : retStr.Append("0"c)
                        Case "y"c : retStr.Append("1"c)
                        Case "M"c : retStr.Append("2"c)
                        Case "T"c
                            ' If the character after it is a "z" then it is really a 3, otherwise, just add T alone
                            If (iter + 1 < encryptedCustomerID.Length AndAlso encryptedCustomerID.Chars(iter + 1) = "z"c) Then
                                retStr.Append("3"c)
                                iter += 1
                            Else
                                retStr.Append(c)
                            End If

                        Case "L"c : retStr.Append("4"c)
                        Case "A"c : retStr.Append("5"c)
                        Case "+"c : retStr.Append("6"c)
                        Case "f"c : retStr.Append("7"c)
                        Case "D"c
                            ' If the character after it is an "e" then it is really an 8, otherwise, just add D alone
                            If (iter + 1 < encryptedCustomerID.Length AndAlso encryptedCustomerID.Chars(iter + 1) = "e"c) Then
                                retStr.Append("8"c)
                                iter += 1
                            Else
                                retStr.Append(c)
                            End If

                        Case "o"c : retStr.Append("9"c)
                        Case Else : retStr.Append(c)
                    End Select
                End If

                iter += 1
                nextCharOdd = Not nextCharOdd
            Loop
        End If

        Return retStr.ToString()
    End Function

    ''' <summary>
    ''' Encrypts the customer ID to obfuscate it.
    ''' Please note: This is an early attempt at making the number more obfuscated, not really encrypted
    ''' </summary>
    ''' <param name="isCustomerID">Customer ID to obfuscate</param>
    ''' <returns>String</returns>
    Public Shared Function EncryptCustomerID(isCustomerID As String) As String
        Dim retStr As New StringBuilder()

        If Not String.IsNullOrEmpty(isCustomerID) Then
            ' Pad with zeros to make it the minimum 6 digits - make sure we're dealing with only numerals too
            If IsNumeric(isCustomerID) AndAlso Len(isCustomerID) < 6 Then isCustomerID = isCustomerID.PadLeft(6, "0"c)

            For i As Integer = 1 To isCustomerID.Length
                Dim c As Char = isCustomerID.Chars(i - 1)
                Select Case i
                    Case 1, 3, 5, 7, 9
                        Select Case c
                            Case "0"c : retStr.Append("J"c)
                            Case "1"c : retStr.Append("x"c)
                            Case "2"c : retStr.Append("q"c)
                            Case "3"c : retStr.Append("R"c)
                            Case "4"c : retStr.Append("-"c)
                            Case "5"c : retStr.Append("W"c)
                            Case "6"c : retStr.Append("@"c)
                            Case "7"c : retStr.Append("d"c)
                            Case "8"c : retStr.Append("Bi")
                            Case "9"c : retStr.Append("C"c)
                            Case Else : retStr.Append(c)
                        End Select
                    Case 2, 4, 6, 8, 10
                        Select Case c
                            Case "0"c : retStr.Append("K"c)
                            Case "1"c : retStr.Append("y"c)
                            Case "2"c : retStr.Append("M"c)
                            Case "3"c : retStr.Append("Tz")
                            Case "4"c : retStr.Append("L"c)
                            Case "5"c : retStr.Append("A"c)
                            Case "6"c : retStr.Append("+"c)
                            Case "7"c : retStr.Append("f"c)
                            Case "8"c : retStr.Append("De")
                            Case "9"c : retStr.Append("o"c)
                            Case Else : retStr.Append(c)
                        End Select
                    Case Else
                        retStr.Append(c)
                End Select
            Next
        End If

        Return retStr.ToString()
    End Function

    ''' <summary>
    ''' Encrypt is used to encrypt a PlainTxt file using a password.
    ''' </summary>
    ''' <param name="plainTxt">The text to be encrypted.</param>
    ''' <param name="pwd">Password used to encrypt the input text.</param>
    ''' <returns>String specfied by EnDeCrypt function.</returns>
    Public Shared Function EnDeCrypt(plainTxt As String, pwd As String) As String
        Dim sbox As Short()
        Dim key As Short()
        sbox = New Short(255) {}
        key = New Short(255) {}
        RC4Initialize(pwd, sbox, key)
        ' Our variables...
        Dim pos As Integer
        Dim j As Integer
        Dim i As Integer
        Dim temp As Short
        Dim k As Integer
        Dim cipherBy As Integer
        Dim cipher As [Char]
        Dim sb As New StringBuilder(50)


        pos = 0
        j = 0

        If Not String.IsNullOrEmpty(plainTxt) Then
            i = 1
            While i <= plainTxt.Length
                pos = (pos + 1) Mod 256
                j = (j + sbox(pos)) Mod 256
                temp = sbox(pos)
                sbox(pos) = sbox(j)
                sbox(j) = temp
                k = sbox(CShort(sbox(pos) + sbox(j)) Mod 256)
                cipherBy = Asc(plainTxt(i - 1)) Xor k
                cipher = Chr(cipherBy)
                sb.Append(cipher)
                i += 1
            End While
        End If

        Return sb.ToString()
    End Function

    ' This is the code that will initialise the RC4 so that we can
    ' Code the data in general.

    ' This function will setup the RC4

    Private Shared Sub RC4Initialize(pwd As String, sbox As Short(), key As Short())
        Dim intLength As Integer
        Dim i As Short
        Dim j As Integer
        Dim temp As Short

        intLength = Len(pwd)

        For i = 0 To 255
            key(i) = CShort(Asc(pwd.Chars(i Mod intLength)))
            sbox(i) = i
        Next i

        j = 0

        For i = 0 To 255
            j = (j + sbox(i) + key(i)) Mod 256
            temp = sbox(i)
            sbox(i) = sbox(j)
            sbox(j) = temp
        Next i
    End Sub

    Public Shared Function DecodeAndDecrypt(value As String, pwd As String) As String
        'This function merely decodes the Base64 encoded string, then calls the decrypt
        value = Encoding.Unicode.GetString(Convert.FromBase64String(value))
        Return EnDeCrypt(value, pwd)
    End Function

    Public Shared Function EncryptAndEncode(value As String, pwd As String) As String
        'This function merely encrypts the data, then encodes to Base64 to prepare for transmission
        value = EnDeCrypt(value, pwd)
        Return Convert.ToBase64String(Encoding.Unicode.GetBytes(value))
    End Function
End Class
