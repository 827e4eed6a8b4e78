''' <summary>
''' The connecting form that frmRadio shows under the radio while the stream is not playing yet.
''' </summary>
Public NotInheritable Class SplashScreen1

End Class
