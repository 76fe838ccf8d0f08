Namespace Global.TJCharacterTranslation

    ''' <summary>
    ''' Translates text between the character set of the host the data comes from and Unicode.
    ''' </summary>
    Public Class clsCharTranslation

        Public Enum CharTranslationModes
            None = 0
            SystemOne = 1
        End Enum

        ''' <summary>
        ''' HP Roman-8 characters 160 to 254, in order, as the Unicode characters they stand for.
        ''' </summary>
        Private Const mstrRoman8 As String = " ÀÂÈÊËÎÏ´ˋˆ¨˜ÙÛ₤¯Ýý°ÇçÑñ¡¿¤£¥§ƒ¢âêôûáéóúàèòùäëöüÅîØÆåíøæÄìÖÜÉïßÔÁÃãÐðÍÌÓÒÕõŠšÚŸÿÞþ·µ¶¾—¼½ªº«■»±"

        Private mintMode As CharTranslationModes = CharTranslationModes.None

        Public Sub SetTranslationMode(ByVal Mode As CharTranslationModes)
            mintMode = Mode
        End Sub

        ''' <summary>
        ''' With ToHost False, host characters 160-254 become the Unicode characters they stand
        ''' for; with ToHost True, those Unicode characters go back to the host's. Other
        ''' characters, and all text before a mode is set, pass unchanged.
        ''' </summary>
        Public Function CharTranslate(ByVal Text As String, ByVal ToHost As Boolean) As String
            If mintMode <> CharTranslationModes.SystemOne OrElse String.IsNullOrEmpty(Text) Then Return Text
            Dim chrText() As Char = Text.ToCharArray()
            For i As Integer = 0 To chrText.Length - 1
                If ToHost Then
                    Dim intPos As Integer = mstrRoman8.IndexOf(chrText(i))
                    If intPos >= 0 Then chrText(i) = ChrW(160 + intPos)
                ElseIf AscW(chrText(i)) >= 160 AndAlso AscW(chrText(i)) < 160 + mstrRoman8.Length Then
                    chrText(i) = mstrRoman8(AscW(chrText(i)) - 160)
                End If
            Next
            Return New String(chrText)
        End Function

    End Class

End Namespace
