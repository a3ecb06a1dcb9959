Imports System
Imports System.Windows

Partial Public Class Application
    Inherits System.Windows.Application


End Class
