''' <summary>
''' Empty declaration of the application class; its Info property comes from the partial
''' declaration.
''' </summary>
Class Application

End Class
