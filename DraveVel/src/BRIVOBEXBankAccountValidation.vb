'
'Help to validate codes
'
'******** The Control-mod (10, for Germany) has the following procedure: ********
'
'The BOV Control-mod10 procedures assigns to every place of the accountnumber a factor (7,1,3,7,1,3, ...)
'The value (digit) of every place will be multiplied with the assigned factors.
'The result will be added. The sum is successful with 10 divisible.
'The operation "modulo 10" must have "0" as a result.
'
'**************************************************************************
'
'
'******** The Control-mod (11, for gemany) has the following procedure: ********
'
'The HSBC Control-mod11 procedure against an accountnumber that consists of 9 or 11 (here 12) bit is a little bit difficult.
'
'An account number of 11 digits will be calculated in almost the same way, but the Control-mod is 10.
'An account number can be valid and be under the limit of safety. This can not be proofed by this procedure. For this purpose we have to have a look into a table.
'
'When it has 11 digits, the account number will be multiplied the same way following this factors (2,1,2,1,2,1,2,1,0,0,0).
'The results will be added and will be divided modulo 10. Here the result must be "0", too.
'
'
'Important: There are maybe other Control-mods for the other banks or institues. So the users of this software have to adapt
'the Control-mod to their system.
'
'*****************************************************************************

''' <summary>
''' Both checks take the account number as a digit string. Nothing throws on Length, and any
''' non-digit character makes Integer.Parse throw FormatException rather than return False.
''' </summary>
Public Class BRIVOBEXBankAccountValidation

    ''' <summary>
    ''' Bank account validation for Germany.
    ''' 
    ''' Note: There may be other control modules for other banks!
    ''' </summary>
    ''' <param name="inAccountNo">Bank account number</param>
    ''' <returns>result of account number test</returns>
    Public Shared Function BOV(ByVal inAccountNo As String) As Boolean

        'Control mod10
        Dim booValidated As Boolean
        Dim intMultglNo As Integer
        Dim intRemainder As Integer

        ' Only 11 digits are accepted. Weights 7,1,3 repeat from the left and the weighted sum
        ' must end in 0: "10000000003" gives 1*7 + 3*1 = 10, which is valid.
        booValidated = True
        intMultglNo = 0

        'If account number must have 11 pos 
        If inAccountNo.Length = 11 Then
            'Multiplications in the right turn
            intMultglNo += Integer.Parse(inAccountNo.Substring(0, 1)) * 7
            intMultglNo += Integer.Parse(inAccountNo.Substring(1, 1)) * 1
            intMultglNo += Integer.Parse(inAccountNo.Substring(2, 1)) * 3

            intMultglNo += Integer.Parse(inAccountNo.Substring(3, 1)) * 7
            intMultglNo += Integer.Parse(inAccountNo.Substring(4, 1)) * 1
            intMultglNo += Integer.Parse(inAccountNo.Substring(5, 1)) * 3

            intMultglNo += Integer.Parse(inAccountNo.Substring(6, 1)) * 7
            intMultglNo += Integer.Parse(inAccountNo.Substring(7, 1)) * 1
            intMultglNo += Integer.Parse(inAccountNo.Substring(8, 1)) * 3

            intMultglNo += Integer.Parse(inAccountNo.Substring(9, 1)) * 7
            intMultglNo += Integer.Parse(inAccountNo.Substring(10, 1)) * 1

            'Modulo division
            intRemainder = 0
            ' The quotient of DivRem is discarded and only the remainder is used. The sum is never
            ' negative, so a remainder above 0 means not divisible.
            Math.DivRem(intMultglNo, 10, intRemainder)

            If intRemainder > 0 Then
                booValidated = False
            End If

        Else
            booValidated = False
        End If

        Return booValidated

    End Function

    ''' <summary>
    ''' Bank account validation for Germany.
    ''' 
    ''' Note: There may be other control modules for other banks!
    ''' </summary>
    ''' <param name="inAccountNo">Bank account number</param>
    ''' <returns>result of account number test</returns>
    Public Shared Function HSBC(ByVal inAccountNo As String) As Boolean

        'Control mod11
        Dim booValidated As Boolean
        Dim intMultglNo As Integer
        Dim intRemainder As Integer
        ' Each product is appended as text and its digits are summed afterwards, so a two-digit
        ' product counts by its cross sum: 7*2 = 14 adds 1+4 = 5. strHelp1 must start empty for
        ' that sum to hold.
        Dim strHelp1 As String

        booValidated = True
        intMultglNo = 0
        strHelp1 = ""

        'Is the account number 9 pos or 11 pos or 12 pos ?
        Select Case inAccountNo.Length
            'Account number 9 pos
            Case 9
                'Multiplications in the right turn
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(0, 1)) * 3).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(1, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(2, 1)) * 7).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(3, 1)) * 6).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(4, 1)) * 5).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(5, 1)) * 4).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(6, 1)) * 3).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(7, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(8, 1)) * 1).ToString

                'Addition
                For i = 0 To strHelp1.Length - 1
                    intMultglNo += Integer.Parse(strHelp1.Substring(i, 1))
                Next

                'Modulo division
                intRemainder = 0
                ' Nine digits use weights 3,2,7,6,5,4,3,2,1 and divide the cross-summed total by
                ' 11, unlike the 10 used for the other lengths; for example 9*7 = 63 adds 6+3 = 9.
                Math.DivRem(intMultglNo, 11, intRemainder)

                If intRemainder > 0 Then
                    booValidated = False
                End If


                'Account number 11 pos
            Case 11
                'Multiplications in the right turn
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(0, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(1, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(2, 1)) * 2).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(3, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(4, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(5, 1)) * 1).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(6, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(7, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(8, 1)) * 0).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(9, 1)) * 0).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(10, 1)) * 0).ToString

                'Addition
                For i = 0 To strHelp1.Length - 1
                    intMultglNo += Integer.Parse(strHelp1.Substring(i, 1))
                Next

                'Modulo division
                intRemainder = 0
                ' For 11 digits the weights alternate 2,1 and the last three digits are weighted
                ' 0, so those digits never affect the result.
                Math.DivRem(intMultglNo, 10, intRemainder)

                If intRemainder > 0 Then
                    booValidated = False
                End If


                'Account number 12 pos 
            Case 12
                'Multiplications in the right turn
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(0, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(1, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(2, 1)) * 1).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(3, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(4, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(5, 1)) * 2).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(6, 1)) * 1).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(7, 1)) * 2).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(8, 1)) * 1).ToString

                strHelp1 &= (Integer.Parse(inAccountNo.Substring(9, 1)) * 0).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(10, 1)) * 0).ToString
                strHelp1 &= (Integer.Parse(inAccountNo.Substring(11, 1)) * 0).ToString

                'Addition
                For i = 0 To strHelp1.Length - 1
                    intMultglNo += Integer.Parse(strHelp1.Substring(i, 1))
                Next

                'Modulo division
                intRemainder = 0
                ' For 12 digits the pattern starts with 1 instead of 2, and again the last three
                ' digits are weighted 0.
                Math.DivRem(intMultglNo, 10, intRemainder)

                If intRemainder > 0 Then
                    booValidated = False
                End If

            ' Any other length, including an empty string, fails without parsing a single digit.
            Case Else 'Wrong account number
                booValidated = False
        End Select

        Return booValidated

    End Function
End Class
