Module Module1

    ''' <summary>
    ''' Sets the title of the default Form1 instance; nothing is shown or run here.
    ''' </summary>
    Sub Main()
        Form1.Text = "Signature"

    End Sub

End Module
