' Filters KeyPress characters for hex and decimal text boxes. Allowed characters pass, lowercase a
' to f becomes uppercase in the hex filter, and any other character is replaced before the event
' args are returned.
Option Explicit On

Module modKey

    Public Function LimitCharForHex(ByVal e As KeyPressEventArgs) As KeyPressEventArgs


        Select Case e.KeyChar

            Case Chr(Keys.A) To Chr(Keys.F)

            Case Chr(Keys.D0) To Chr(Keys.D9)

            Case Chr(Keys.Back)

            ' Keys.A + 32 is 97, the code of lowercase a.
            Case Chr(Keys.A + 32) To Chr(Keys.F + 32)
                e.KeyChar = StrConv(e.KeyChar, VbStrConv.Uppercase)

            Case Else
                e.KeyChar = ""
        End Select

        Return e
    End Function

    Public Function LimitCharForDec(ByVal e As KeyPressEventArgs) As KeyPressEventArgs


        Select Case e.KeyChar

            Case Chr(Keys.D0) To Chr(Keys.D9)

            Case Chr(Keys.Back)

            Case Else
                e.KeyChar = ""
        End Select

        Return e
    End Function

End Module
