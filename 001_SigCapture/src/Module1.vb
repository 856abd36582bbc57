Module Module1

    ''' <summary>
    ''' Sets the title of the default Form1 instance and runs it.
    ''' </summary>
    Sub Main()
        Form1.Text = "Signature"
        Application.Run(Form1)

    End Sub

End Module
