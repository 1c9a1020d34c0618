' STAND-IN for Microsoft.VisualBasic.StrConv with VbStrConv.SimplifiedChinese or
' VbStrConv.TraditionalChinese, which throws PlatformNotSupportedException under Mono. It hands the
' work to ICU4N's transliterators "Hant-Hans" and "Hans-Hant"; ICU needs no locale for them.
Module ChineseStrConv

    Public Function StrConv(ByVal str As String, ByVal Conversion As VbStrConv, Optional ByVal LocaleID As Integer = 0) As String
        Dim id As String = If(Conversion = VbStrConv.SimplifiedChinese, "Hant-Hans", "Hans-Hant")
        Return ICU4N.Text.Transliterator.GetInstance(id).Transliterate(str)
    End Function

End Module
