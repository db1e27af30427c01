''' <summary>
''' Holds the app's title, identifiers and form colours, and builds signed query URLs for a fixed
''' web script; net3getURL appends an MD5 fp field computed over the query, the PC id and fpSW.
''' </summary>
Module net3protocolSettings
    Public softwareTitle As String = "File Sender"
    Public SCN As String = "fise"
    Public fpSW As String = "YOUR_FINGERPRINT_SECRET"
    Private net3protocolScriptOnTheWeb As String = "http://www.elretor.com/saturn.pl"

    Public net3formColorizatorColorBottomPanel As Color = Color.DarkSeaGreen
    Public net3formColorizatorColorHeaders As Color = Color.DarkSeaGreen
    Public net3formColorizatorColorFormBackground As Color = Color.WhiteSmoke
    Public Function net3getURL(ByVal location As String, ByVal additionalParametersPairs As String)

        Dim retval As String
        Dim pcid As String
        pcid = net3protocol.net3PCID()

        ' Seeding here makes r differ between calls; Rnd is below 1, so r runs from 1 to 1000000.
        Randomize()
        ' additionalParametersPairs is joined straight after loc, so it needs its own leading
        ' ampersands.
        retval = "?scn=" & SCN & _
            "&fv=" & net3protocol.net3getApplicationVersion(True) & _
            "&pcid=" & pcid & _
            "&ul=" & net3protocol.net3getLanguage() & _
            "&r=" & (CInt(Math.Ceiling(Rnd() * 999999)) + 1) & _
            "&loc=" & location & _
            additionalParametersPairs
        retval = retval & "&fp=" & LCase(net3protocol.net3getMD5string(retval & pcid & fpSW))
        ' The script address is added only after hashing, so fp covers just the query.
        Return net3protocolScriptOnTheWeb & retval
    End Function
End Module
