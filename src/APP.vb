''' <summary>
''' Access to the resources embedded in the program (the images and sounds of the Resources
''' folder), named "VideoAssistance.&lt;file name&gt;" as Sound.PlayWaveResource also reads them.
''' </summary>
Public Class APP

    ''' <summary>
    ''' Returns the stream of the embedded resource VideoAssistance.&lt;name&gt;, or Nothing when the
    ''' program holds no resource of that name.
    ''' </summary>
    Public Shared Function GetResource(ByVal name As String) As System.IO.Stream
        Return System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("VideoAssistance." & name)
    End Function

End Class
