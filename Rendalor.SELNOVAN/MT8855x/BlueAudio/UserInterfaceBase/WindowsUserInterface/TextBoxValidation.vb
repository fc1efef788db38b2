' Shared regex checks for WinForms text boxes, grouped in pairs: a key-press validator that
' accepts partial input while the user types, and a validation function that demands a complete
' value. Each returns True on a match and False otherwise, and when an ErrorProvider is supplied
' it sets an error message on the box or clears it with an empty string. Patterns and messages are
' rebuilt on every call from the two length constants, so changing a constant changes both the
' pattern and the wording.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace MT8855x.BlueAudio.WindowsUserInterface

    Public NotInheritable Class TextBoxValidation

        ''' <summary>
        ''' Digit count for option numbers, used by both option-number patterns and their messages.
        ''' </summary>
        Public Const optionNumberLength As Integer = 2
        ''' <summary>
        ''' Hex digit count for enable codes, used by both enable-code patterns and their messages.
        ''' </summary>
        Public Const enableCodeLength As Integer = 8

        ''' <summary>
        ''' Only allow entry of valid (fractional) voltage values
        ''' </summary>
        ''' <param name="voltageTextBox">The text box control to validate.</param>
        Public Shared Function VoltageKeyPressValidator( _
                ByVal voltageTextBox As TextBox, _
                Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean
            ' Empty text passes and clears any error already shown.
            If voltageTextBox.Text.Length = 0 Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(voltageTextBox, String.Empty)
                End If
                Return True
            End If

            ' Builds "^([0-9]{0,1}\.{1}[0-9]{0,3}|[0-9]{1})$": at most one digit, a dot and up to
            ' three decimals, or a lone digit. Partial entries such as ".", "3." and "3.1" pass
            ' while typing; "12" and "3.1415" fail.
            Dim builder As New StringBuilder("^(")
            builder.Append("[0-9]{0,1}")
            builder.Append("\.{1}")
            builder.Append("[0-9]{0,3}")
            builder.Append("|")
            builder.Append("[0-9]{1}")
            builder.Append(")$")
            ' A new Regex is built on every call; nothing is cached between calls.
            Dim regex As New Regex(builder.ToString)

            If regex.IsMatch(voltageTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(voltageTextBox, String.Empty)
                End If
                Return True
            Else
                ' The same message covers every failure, whether it comes from too many digits or
                ' from a non-numeric character.
                If errProvider IsNot Nothing Then
                    errProvider.SetError(voltageTextBox, _
                                         "Only a positive floating point number with up to 3 " _
                                         & "decimal places may be entered.")
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Only allow entry of valid (fractional) voltage values
        ''' </summary>
        ''' <param name="voltageTextBox">The text box control to validate.</param>
        Public Shared Function VoltageValidation( _
               ByVal voltageTextBox As TextBox, _
               Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean
            ' Unlike the key-press check, at least one decimal must follow the dot: "7", ".5" and
            ' "3.250" pass, while "3.", "." and "12" fail. There is no empty-text shortcut, so an
            ' empty box fails here because neither alternative matches "".
            Dim builder As New StringBuilder("^(")
            builder.Append("[0-9]{0,1}")
            builder.Append("\.")
            builder.Append("[0-9]{1,3}")
            builder.Append("|")
            builder.Append("[0-9]{1}")
            builder.Append(")$")
            Dim regex As New Regex(builder.ToString)
            If regex.IsMatch(voltageTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(voltageTextBox, String.Empty)
                End If
                Return True
            Else
                If errProvider IsNot Nothing Then
                    errProvider.SetError(voltageTextBox, _
                                         "The voltage must be a positive numerical value with " _
                                         & "a resolution of up to 3 decimal places.")
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Only allow the digits 0-9.
        ''' </summary>
        ''' <param name="optionNumberTextBox">The text box control to validate.</param>
        Public Shared Function OptionNumberKeyPressValidator( _
                ByVal optionNumberTextBox As TextBox, _
                Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean
            ' With optionNumberLength = 2 this is "^[0-9]{0,2}$", so "", "3" and "32" pass while
            ' "321" and "3a" fail.
            Dim regexString As String = "^[0-9]{0," & String.Format("{0}", optionNumberLength) & "}$"
            Dim regex As New Regex(regexString)

            If regex.IsMatch(optionNumberTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(optionNumberTextBox, String.Empty)
                End If
                Return True
            Else
                If errProvider IsNot Nothing Then
                    ' The message reports only the required length, even when the failure comes
                    ' from a non-digit character.
                    errProvider.SetError(optionNumberTextBox, "Option codes are " & _
                     String.Format("{0}", optionNumberLength) & " digits long.")

                End If
                Return False
            End If
        End Function
        Public Shared Function OptionNumberValidation( _
         ByVal enableCodeTextBox As TextBox, _
         Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean
            ' Builds "(^$|^[0-9]{2}$)": the box may be empty or hold exactly two digits, so a
            ' half-typed "3" fails here though the key-press check accepted it.
            Dim regexStringBuilder As New StringBuilder("(^$")
            regexStringBuilder.Append("|^[0-9]{" & String.Format("{0}", optionNumberLength) & "}$)")
            Dim regex As New Regex(regexStringBuilder.ToString)
            If regex.IsMatch(enableCodeTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(enableCodeTextBox, String.Empty)
                End If
                Return True
            Else
                If errProvider IsNot Nothing Then
                    errProvider.SetError(enableCodeTextBox, "The option code must be " & _
                   String.Format("{0}", optionNumberLength) & " digits.")
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Only allow the 0-9 and A-F (in lower or upper case).
        ''' </summary>
        ''' <param name="enableCodeTextBox">The text box control to validate.</param>
        Public Shared Function EnableCodeKeyPressValidator( _
                ByVal enableCodeTextBox As TextBox, _
                 Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean
            ' With enableCodeLength = 8 this is "^[0-9a-fA-F]{0,8}$", which accepts any prefix of
            ' an enable code, including empty text.
            Dim regexString As String = "^[0-9a-fA-F]{0," & String.Format("{0}", enableCodeLength) & "}$"
            Dim regex As New Regex(regexString)

            If regex.IsMatch(enableCodeTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(enableCodeTextBox, String.Empty)
                End If
                Return True
            Else
                If errProvider IsNot Nothing Then
                    Dim msg As String
                    ' Length is tested first, so "12345678A" (nine characters) gets the length
                    ' message even if it also holds non-hex characters, while "12G" gets the hex
                    ' message.
                    If enableCodeTextBox.Text.Length > enableCodeLength Then
                        msg = "Option code must be " & String.Format("{0}", enableCodeLength) & " characters long."

                    Else
                        msg = "Only hexadecimal digits may be entered here."
                    End If
                    errProvider.SetError(enableCodeTextBox, msg)
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' Allow only complete 8-digit hexadecimal numbers in lower or upper case.
        ''' </summary>
        ''' <param name="enableCodeTextBox">The text box control to validate.</param>
        Public Shared Function EnableCodeValidation( _
                ByVal enableCodeTextBox As TextBox, _
                Optional ByVal errProvider As ErrorProvider = Nothing) As Boolean

            ' Builds "(^$|^[0-9a-fA-F]{8}$)": empty is allowed, otherwise exactly eight hex digits
            ' in either case, e.g. "1a2B3c4D" passes and "1a2b" fails.
            Dim regexStringBuilder As New StringBuilder("(^$")
            regexStringBuilder.Append("|^[0-9a-fA-F]{" & String.Format("{0}", enableCodeLength) & "}$)")

            Dim regex As New Regex(regexStringBuilder.ToString)

            If regex.IsMatch(enableCodeTextBox.Text) = True Then
                If errProvider IsNot Nothing Then
                    errProvider.SetError(enableCodeTextBox, String.Empty)
                End If
                Return True
            Else
                If errProvider IsNot Nothing Then
                    Dim msg As String = "The enable code must be an " & _
                    String.Format("{0}", enableCodeLength) & " digit hexadecimal number."


                    ' A single message covers both wrong length and non-hex characters.
                    errProvider.SetError(enableCodeTextBox, msg)
                End If
                Return False
            End If
        End Function

    End Class

End Namespace
