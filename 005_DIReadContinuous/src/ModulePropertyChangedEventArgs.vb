''' <summary>
''' Names the changed property as one GalletecCommon.PropertyType value.
''' </summary>
Public Class ModulePropertyChangedEventArgs
	Inherits EventArgs
	Public Property ChangedProperty() As GalletecCommon.PropertyType
End Class
