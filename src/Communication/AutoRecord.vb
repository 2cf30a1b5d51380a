' Hooks the meter protocol's sound dataset events to the inherited recording handler. Both the
' unsolicited report and the reply to a request go to the same Protocol_ResponseNowDataset, so a
' recording takes samples from either source.
Namespace Communication
	Public Class AutoRecord
		Inherits Selverix.Communication.AutoRecord

		Public Shared ReadOnly Property Max As Integer
			Get
				Return 99999999
			End Get
		End Property

		Public Sub New(ByVal protocol As Protocol, ByVal fileName As String, ByVal recordSeconds As Integer)
			MyBase.New(protocol, fileName, recordSeconds)
		End Sub

		Protected Overrides Sub AddHandlerToNowDatasetResponse()
			' Detaching first means repeated calls leave one subscription per event, so each
			' dataset is never handled twice.
			RemoveHandlerFromNowDatasetResponse()
			If Protocol IsNot Nothing Then
				' CType throws InvalidCastException if the base Protocol is not this namespace's
				' Protocol type.
				With CType(Protocol, Protocol)
					AddHandler .ReportNowSoundDataset, AddressOf Protocol_ResponseNowDataset
					AddHandler .ResponseNowSoundDataset, AddressOf Protocol_ResponseNowDataset
				End With
			End If
		End Sub

		Protected Overrides Sub RemoveHandlerFromNowDatasetResponse()
			If Protocol IsNot Nothing Then
				With CType(Protocol, Protocol)
					RemoveHandler .ReportNowSoundDataset, AddressOf Protocol_ResponseNowDataset
					RemoveHandler .ResponseNowSoundDataset, AddressOf Protocol_ResponseNowDataset
				End With
			End If
		End Sub
	End Class
End Namespace
