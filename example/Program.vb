' The page that embeds the plug-in, run where sampleData.xml lies beside the app, as in the .xap.
Module Program
    Sub Main()
        Environment.CurrentDirectory = AppContext.BaseDirectory
        Call New SL4_RichTextBox_Print.App().Run(Console.In)
    End Sub
End Module
