' Stand-in for the connection keys built into the surveillance servers: the handshake keys of the
' command protocol (DES for groups 1-3, AES for 12-14). They must equal the client's own
' (ixleza.ats.connectiondeskey/iv, connectionaeskey/iv); and what an automatic login sends: the
' reserved password (lanradex.ucLogin.ForceLogin) and a user code made with the secret that the
' client's own (fObserver.getusercode) uses.
Public Module mKeys

    Public ReadOnly deskey() As Byte = {&H4E, &H31, &H7A, &H2C, &H95, &HD3, &H6B, &HE8}
    Public ReadOnly desiv() As Byte = {&HA7, &H15, &H3F, &HC2, &H58, &HB, &H9E, &H64}
    Public ReadOnly aeskey() As Byte = {&H3B, &H8F, &H21, &HD6, &H70, &HAC, &H15, &H4E, &HE2, &H97, &H5A, &HC, &HB3, &H68, &HF1, &H2D}
    Public ReadOnly aesiv() As Byte = {&H91, &H26, &HCF, &H5B, &HE, &H83, &HD4, &H7A, &H1F, &HB8, &H63, &H35, &HEA, &H4C, &H9, &H96}
    Public Const AUTOLOGINPASSWORD As String = "reserved_nortevio2202"
    Public Const USERCODESECRET As String = "USERCODE_SECRET_PLACEHOLDER"

End Module
