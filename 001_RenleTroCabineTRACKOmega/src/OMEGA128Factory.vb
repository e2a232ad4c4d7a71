' Provides one shared factory through which the non-EPC tag registry recognises and builds
' OMEGA128 tags. Register hands that instance to NonEPCTagFactory. Its overrides check an AFI
' byte, test a URI's shape, build a tag from a Gen2 PC word and EPC words, or parse a URI, and
' each leaves the tag-specific checks to OMEGA128.
Imports System.Text.RegularExpressions

Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.RFID.EPCglobal

<CLSCompliant(False)> _
Public Class OMEGA128Factory
    Inherits NonEPCTagSubFactory

    Protected Shared mInstance As New OMEGA128Factory

    Protected Sub New()

    End Sub

    Public Shared ReadOnly Property Instance() As OMEGA128Factory
        Get
            Return mInstance
        End Get
    End Property

    Public Shared Sub Register()
        TDS.NonEPCTagFactory.Register(mInstance)
    End Sub

    Public Overrides Function IsValidAFI(ByVal AFI As Byte) As Boolean
        Select Case AFI
            Case TDS.AFI.General, OMEGA128.AFI, 1 : Return True
            Case Else : Return False
        End Select
    End Function

    Public Overrides Function IsValidTagEncoding(ByVal Uri As String) As Boolean
        ' The pattern is not anchored, so any string that contains a bracketed TAG block with
        ' these hex field widths matches.
        Return Regex.IsMatch(Uri, "\[TAG:[0-9a-fA-F]{4}:Q=[0-9a-fA-F]{4}:H=[0-9a-fA-F]{8}:R=[0-9a-fA-F]{2}:A=[0-9a-fA-F]{2}:P=[0-9a-fA-F]{4}\]")
    End Function

    Public Overrides Function Create(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As TDS.NonEPCTag
        Return Me.Create(EPCEncoding.TOTAL_EPC_BITS, Gen2PC, EPCData)
    End Function

    Public Overrides Function Create(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As TDS.NonEPCTag
        Dim Tag As NonEPCTag

        ' A tag is returned only when the PC word and the built tag both pass OMEGA128's checks;
        ' otherwise the caller gets Nothing.
        If OMEGA128.IsValidGen2PC(Gen2PC) = False Then
            Tag = Nothing
        Else
            Tag = New OMEGA128(Gen2PC, EPCData)
            If Tag.IsValid = False Then
                Tag = Nothing
            End If
        End If

        Return Tag
    End Function

    Public Overrides Function ParseTagEncodingUri(ByVal Uri As String) As NonEPCTag
        Return OMEGA128.ParseTagEncodingURI(Uri)
    End Function
End Class
