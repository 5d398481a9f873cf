Namespace LibLorbetoWin
    ''' <summary>
    ''' The program's strings are written in English, the one language held, so a translation
    ''' gives back the text it is given.
    ''' </summary>
    Public Class clsLang
        Private Shared ReadOnly Languages() As String = {"English"}
        Private mvarCurrentLanguage As String = Languages(0)

        Public ReadOnly Property CurrentLanguage() As String
            Get
                Return mvarCurrentLanguage
            End Get
        End Property

        ''' <summary>
        ''' A language that is not held leaves the current one.
        ''' </summary>
        Public Sub SetLanguage(ByVal Language As String)
            If Languages.Contains(Language) Then mvarCurrentLanguage = Language
        End Sub

        Public Function GetTranslation(ByVal Text As String) As String
            Return Text
        End Function

        Public Sub TranslateForm(ByVal FormToTranslate As Form)
            ' English forms need no change.
        End Sub

        Public Sub FillLanguageList(ByVal List As ListBox)
            List.Items.Clear()
            List.Items.AddRange(Languages)
        End Sub

        Public Sub SetListToSelected(ByVal Language As String, ByVal List As ListBox)
            List.SelectedIndex = List.FindStringExact(Language)
        End Sub
    End Class
End Namespace
