''' <summary>
''' Carries the outcome of an authentication request as a reply that serializes to XML in a fixed
''' element order within a data-contract namespace. Every constructor starts from default state, and
''' the other two then lay error or success details over it. The two read-only properties classify
''' ErrCode by testing it against integers fetched from Support.ConstantPool.
''' </summary>
<Serializable, RenleTro.Diagnostics.DebuggerDisplay("{ToString(),nq}")> _
<CLSCompliant(False)> _
<System.Xml.Serialization.XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega")> _
Public Class AuthenticationReply
	<System.Xml.Serialization.XmlElement(Order:=0)> _
	Public CurrentTime As Date
	<System.Xml.Serialization.XmlElement(Order:=1)> _
	Public ErrCode As CabineTRACKData.ErrorCode
	<System.Xml.Serialization.XmlElement(IsNullable:=True, Order:=2)> _
	Public ErrMsg As String
	<System.Xml.Serialization.XmlElement(IsNullable:=True, Order:=3)> _
	Public AuthToken As String
	<System.Xml.Serialization.XmlElement(Order:=4)> _
	Public AssignedStationNumber As Integer

	''' <summary>
	''' Stamps CurrentTime from the local clock and leaves AuthToken Nothing, so an error reply
	''' carries no token.
	''' </summary>
	Public Sub New()
		ErrCode = CType(Support.ConstantPool.GetInt32(432), CabineTRACKData.ErrorCode)
		ErrMsg = ""
		CurrentTime = Date.Now
	End Sub

	Public Sub New(ErrCode As CabineTRACKData.ErrorCode, ErrMsg As String)
		' Chaining first keeps the timestamp, so only the error fields are replaced.
		MyClass.New()
		Me.ErrCode = ErrCode
		Me.ErrMsg = ErrMsg
	End Sub

	Public Sub New(AuthToken As String, AssignedStationNumber As Integer)
		MyClass.New()
		ErrCode = CType(Support.ConstantPool.GetInt32(436), CabineTRACKData.ErrorCode)
		ErrMsg = "Login Successful"
		Me.AuthToken = AuthToken
		Me.AssignedStationNumber = AssignedStationNumber
	End Sub

	Public ReadOnly Property IsError() As Boolean
		Get
			' The equality test becomes 1 or 0, and that number is then compared with a second
			' pooled integer.
			Return If(CInt(ErrCode) = Support.ConstantPool.GetInt32(416), 1, 0) = Support.ConstantPool.GetInt32(420)
		End Get
	End Property

	Public ReadOnly Property IsTxError() As Boolean
		Get
			' Follows the same two-step pattern as IsError, using a less-than test on ErrCode.
			Return If(CInt(ErrCode) < Support.ConstantPool.GetInt32(424), 1, 0) = Support.ConstantPool.GetInt32(428)
		End Get
	End Property
End Class
