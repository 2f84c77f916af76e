' Exception for impedance data that is invalid; both constructors give the same fixed message.
Namespace Plugins
	Public Class InvalidImpedanceDataException
		Inherits Exception
		Public Sub New()
			MyBase.New("Invalid impedance data")
		End Sub
		''' <summary>
		''' Keeps the underlying failure as InnerException, with the same message.
		''' </summary>
		Public Sub New(innerException As Exception)
			MyBase.New("Invalid impedance data", innerException)
		End Sub
	End Class
End Namespace
