' Stand-in for the maker's library dllLihe_cj: claZchm and modShoftRegi (registration), written from their callers in StudFiles.
' The registration check stays in force: the identification code is read from this machine, no key is made
' anywhere and no registration number is accepted, so the program runs unregistered with its own limits.
Imports dllLihe_cj.Enums

Namespace dllLihe_cj

    Public Class claZchm
        ''' <summary>Edition this installation runs as (modGlob_ver.conInsideVersion, given to z_GetZchm).</summary>
        Private Shared zn_Version As InsideVersion = InsideVersion.stud

        ''' <summary>
        ''' The software identification code (识别码) of this machine: the edition as two digits and 18 hex
        ''' digits of a SHA-256 of the machine id (/etc/machine-id, else the host name and network addresses).
        ''' </summary>
        Public Shared Function GetZCHM1() As String
            Dim cId As String = ""
            For Each cFile As String In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                If IO.File.Exists(cFile) Then cId = IO.File.ReadAllText(cFile).Trim
                If cId <> "" Then Exit For
            Next
            If cId = "" Then
                cId = Environment.MachineName & String.Concat(Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces _
                    .Where(Function(n) n.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback) _
                    .Select(Function(n) n.GetPhysicalAddress.ToString).OrderBy(Function(c) c))
            End If
            Using oSha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create
                Dim aHash As Byte() = oSha.ComputeHash(Text.Encoding.UTF8.GetBytes(cId))
                Return CInt(zn_Version).ToString("00") & BitConverter.ToString(aHash, 0, 9).Replace("-", "")
            End Using
        End Function

        ''' <summary>Whether this installation is registered: no registration number is ever accepted, so it is not.</summary>
        Public Shared Function IsRegist() As Boolean
            Return False
        End Function

        ''' <summary>Start-up: notes the edition the program runs as (z_GetZchm(False, 4)).</summary>
        Public Sub z_GetZchm(ByVal lFlag As Boolean, ByVal nVersion As Integer)
            zn_Version = CType(nVersion, InsideVersion)
        End Sub

        ''' <summary>Would store a registration number; none is accepted, so it always returns the refusal text.</summary>
        Public Function z_SaveRegFile(ByVal cZchm As String, ByVal lFlag As Boolean, ByVal nVersion As Integer) As String
            Return "‘注册号码’无效，注册没有成功！" & vbCrLf & "本软件不接受注册号码，将以未注册方式继续使用。"
        End Function
    End Class

    Public Module modShoftRegi
        ''' <summary>Checks the form of an identification code (as GetZCHM1 makes them): "" if well formed, else the error text.</summary>
        Public Function z_ChecSbm(ByVal cSbm As String) As String
            Dim cCode As String = Trim(cSbm).ToUpperInvariant
            If cCode.Length <> 20 OrElse Not cCode.All(Function(c) Uri.IsHexDigit(c)) OrElse Not cCode.Substring(0, 2).All(AddressOf Char.IsDigit) Then
                Return "‘识别码’格式有误，应为 20 位数字或字母（0-9、A-F）。"
            End If
            If Not [Enum].IsDefined(GetType(InsideVersion), z_GetSbmPre_i(cCode.Substring(0, 2))) Then
                Return "‘识别码’的前两位不是本软件的版本代号。"
            End If
            Return ""
        End Function

        ''' <summary>The edition named by the first two characters of an identification code.</summary>
        Public Function z_GetSbmPre_i(ByVal cPrefix As String) As InsideVersion
            Return CType(CInt(Val(cPrefix)), InsideVersion)
        End Function
    End Module

End Namespace
