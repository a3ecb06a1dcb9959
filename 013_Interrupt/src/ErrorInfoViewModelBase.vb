Imports System.ComponentModel
''' <summary>
''' Derived classes record errors in _errorInfo keyed by property name; keys must match the bound
''' property names for WPF to show them.
''' </summary>
Public Class ErrorInfoViewModelBase : Inherits ViewModelBase
    Implements IDataErrorInfo


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' True only while no property has a recorded error.
    ''' </summary>
    Public Overridable Function IsInputValid() As Boolean
        Return _errorInfo.Count = 0
    End Function

    ''' <summary>
    ''' WPF queries this for each bound property; Nothing means that property has no error.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String Implements IDataErrorInfo.Item
        Get
            Dim strError As String = String.Empty
            Dim result As String = Nothing
            If _errorInfo.TryGetValue(propertyName, strError) Then
                result = strError
            End If
            Return result
        End Get
    End Property

    ' IDataErrorInfo
    ' Not really used in our solution, but must be implemented to adhere to WPF styles needed for dynamic Error validation template feedback
    Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
        Get
            Return "ViewModel.Error"
        End Get
    End Property

    ' Use this to keep track of any validation errors related to this instance
    Protected _errorInfo As Dictionary(Of String, String) = New Dictionary(Of String, String)
End Class
