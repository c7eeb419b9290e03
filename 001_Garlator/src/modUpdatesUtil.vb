Imports Microsoft.Win32
Imports System.Xml

Module modUpdatesUtil

    ''' <summary>
    ''' Compared with results of convertVersionToLong, so it is on the same major*1000 + minor*100
    ''' scale. It is also the fallback when the latest version cannot be fetched.
    ''' </summary>
    Const GARLATOR_VERSION As Long = 6000
    ''' <summary>
    ''' Number of days before the licence's end date at which isLicenceSoonExpired starts returning
    ''' True.
    ''' </summary>
    Const EXPIRED_DELAY As Long = 15

    Const LATEST_GARLATOR_VERSION_URL As String = "http://www.vendor.example/site/demo/autoUpdate6.xml"

    Public Const USER_INFO_SERVICE_BASE_URL = "http://www.licences.example/admin/service/user_account.php?code="

    Public Const GARLATOR_REG_PATH_32 = "SOFTWARE\Garlator\License"
    Public Const GARLATOR_REG_PATH_64 = "SOFTWARE\Wow6432Node\Garlator\License"
    Public Const ADDIN_REG_PATH_32 = "SOFTWARE\Microsoft\Office\PowerPoint\Addins\Garlator.AddInDesigner"
    Public Const ADDIN_REG_PATH_64 = "SOFTWARE\Wow6432Node\Microsoft\Office\PowerPoint\Addins\Garlator.AddInDesigner"
    Public Const UPDATER_EXE = "\CloseAll.exe"
    Public Const GARLATOR_LIGHT_REG_NAME = "LightRunKey"
    Public Const GARLATOR_REG_NAME = "Garlator"
    Public Const GARLATOR_PRO_REG_NAME = "Eureki"

    ''' <summary>
    ''' Offers a licence update only when three things hold: the local code expires within
    ''' EXPIRED_DELAY days, the account service answers, and the account's max_date is more than a
    ''' year past today. With no licence code, the default date counts as expired, but
    ''' getUserAccount(Nothing) returns Nothing, so no prompt appears.
    ''' </summary>
    Public Sub checkLicenceValidity()
        Dim licence_code As String
        Dim user_account As User = Nothing

        licence_code = getCurrentLicenceNumber()

        If isLicenceSoonExpired(licence_code) Then
            user_account = getUserAccount(licence_code)
            If Not user_account Is Nothing Then
                If user_account.max_date > DateAdd(DateInterval.Year, 1, Date.Today) Then
                    ' Message 990 has its "%1" replaced by the account's validity text.
                    ' DefaultButton2 makes No the default answer.
                    If MsgBox(Replace(ThisAddIn.garlator.GetString(990), "%1", user_account.valid_until()), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, GARLATOR_REG_NAME) = MsgBoxResult.Yes Then
                        updateLicence(user_account.product())
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prompts only when the published version is newer than the installed one and the licence
    ''' covers it. If the fetch fails, the fallback "6000" converts to 6000, which is not greater
    ''' than GARLATOR_VERSION, so nothing is shown.
    ''' </summary>
    Public Sub checkVersion()
        Dim newGarlatorVersion As Long
        Dim licence_code As String
        Dim installed_garlator_version As Long
        Dim licence_version As Long

        licence_code = getCurrentLicenceNumber()

        newGarlatorVersion = convertVersionToLong(getLatestGarlatorVersion())
        licence_version = convertVersionToLong(getLicenceMaxVersion(licence_code))
        installed_garlator_version = GARLATOR_VERSION

        If newGarlatorVersion > installed_garlator_version And licence_version >= newGarlatorVersion Then
            If MsgBox(ThisAddIn.garlator.GetString(991), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, GARLATOR_REG_NAME) = MsgBoxResult.Yes Then
                Process.Start(getInstallDirectory() & UPDATER_EXE)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike checkVersion, this does not compare with the installed version and does not ask the
    ''' user. It starts the updater whenever the licence covers the published version.
    ''' </summary>
    Public Sub updateGarlator()
        Dim newGarlatorVersion As Long
        Dim licence_code As String
        Dim installed_garlator_version As Long
        Dim licence_version As Long

        licence_code = getCurrentLicenceNumber()
        newGarlatorVersion = convertVersionToLong(getLatestGarlatorVersion())
        licence_version = convertVersionToLong(getLicenceMaxVersion(licence_code))

        If licence_version >= newGarlatorVersion Then
            Process.Start(getInstallDirectory() & UPDATER_EXE)
        End If

    End Sub

    ''' <summary>
    ''' Uses only the first two dot-separated parts: "7.2" gives 7000 + 200 = 7200, and "7.2.5" also
    ''' gives 7200. Text without a dot is converted whole, so "6000" stays 6000. Non-numeric text
    ''' makes the implicit conversion throw.
    ''' </summary>
    Public Function convertVersionToLong(ByVal version As String) As Long
        Dim res As Long = 0
        Dim version_majeure As Long
        Dim version_mineure As Long
        Dim arr As Array

        arr = Split(version, ".")
        If arr.Length > 1 Then
            version_majeure = arr(0)
            version_mineure = arr(1)
            res = version_majeure * 1000 + (version_mineure * 100)
        Else
            res = version
        End If

        Return res
    End Function

    ''' <summary>
    ''' Any exception from GetResponse returns False, including HTTP error statuses, which
    ''' WebRequest raises as WebException.
    ''' </summary>
    Public Function IsConnectionAvailable() As Boolean
        Dim objUrl As New System.Uri("http://www.vendor.example")
        Dim objWebReq As System.Net.WebRequest
        objWebReq = System.Net.WebRequest.Create(objUrl)
        Dim objResp As System.Net.WebResponse
        Try
            objResp = objWebReq.GetResponse
            objResp.Close()
            objResp = Nothing
            Return True
        Catch ex As Exception
            objResp = Nothing
            objWebReq = Nothing
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the first "latest" element anywhere in the remote XML. A network, parse or
    ''' missing-node failure falls back to the installed version, so callers then see no newer
    ''' release.
    ''' </summary>
    Public Function getLatestGarlatorVersion() As String
        Dim version As String = Nothing
        Dim xmlDoc As New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the downloaded XML are not
        ' fetched.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(LATEST_GARLATOR_VERSION_URL)
            Dim xmlNode As XmlNode
            xmlNode = xmlDoc.SelectSingleNode("descendant::latest")
            version = xmlNode.InnerText
        Catch ex As Exception
            version = GARLATOR_VERSION
        End Try

        Return version
    End Function

    ''' <summary>
    ''' The code is appended to the query string as is. Any failure in the load, the lookup or the
    ''' User constructor is swallowed and yields Nothing.
    ''' </summary>
    Public Function getUserAccount(ByVal code As String) As User
        Dim user_account As User = Nothing

        If Not code Is Nothing Then
            Dim xmlDoc As New XmlDocument
            xmlDoc.XmlResolver = Nothing
            Try
                xmlDoc.Load(USER_INFO_SERVICE_BASE_URL & code)
                Dim xmlNode As XmlNode
                xmlNode = xmlDoc.SelectSingleNode("descendant::user")
                user_account = New User(xmlNode)
            Catch ex As Exception
            End Try
        End If

        Return user_account
    End Function

    Public Function getCurrentLicenceNumber() As String
        Return ThisAddIn.garlator.CurrentLicenceCode()
    End Function

    ''' <summary>
    ''' The first four characters of the licence code hold its maximum version. A code shorter than
    ''' four characters makes Substring throw.
    ''' </summary>
    Public Function getLicenceMaxVersion(ByVal code As String) As String
        Dim version As String = Nothing

        If Not code Is Nothing Then
            version = code.Substring(0, 4)
        End If

        Return version
    End Function

    ''' <summary>
    ''' Characters at positions 5 to 9 form a day count where 1 maps to the base date, so "00032"
    ''' gives the base date plus 31 days. Position 4 is skipped. A Nothing code returns the default
    ''' Date.
    ''' </summary>
    Public Function getLicenceMaxDate(ByVal code As String) As Date
        Dim max_date As New Date
        Dim delai As Long

        If Not code Is Nothing Then
            delai = code.Substring(5, 5)
            max_date = DateAdd(DateInterval.Day, (delai - 1), New Date(1900, 1, 1))
        End If

        Return max_date
    End Function

    Private Function isLicenceSoonExpired(ByVal code As String) As Boolean
        Dim max_date As Date
        max_date = getLicenceMaxDate(code)

        ' This also holds for dates already past.
        If max_date < DateAdd(DateInterval.Day, EXPIRED_DELAY, Date.Today) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Maps the product name from the account service to the UpdateLicence.exe argument. An
    ''' unmatched name passes an empty argument.
    ''' </summary>
    Public Sub updateLicence(ByVal prodName As String)
        Dim type As String = ""

        Select Case prodName
            Case GARLATOR_REG_NAME
                type = "garlator"
            Case "Garlator Pro"
                type = "garlatorPro"
            Case "Garlator Light"
                type = "ligth"
        End Select

        Try
            Process.Start(getInstallDirectory() & "\UpdateLicence.exe", type)
        Catch ex As Exception
            ' Reached when the process cannot start, for example when the executable is missing
            ' from the install directory.
            MsgBox(ThisAddIn.garlator.GetString(578), MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' If the registry key or value is absent, this returns Nothing, and callers' concatenation
    ''' then yields only the executable's file name with its leading backslash.
    ''' </summary>
    Public Function getInstallDirectory() As String
        Dim REG_PATH As String
        If is64bits() Then
            REG_PATH = ADDIN_REG_PATH_64
        Else
            REG_PATH = ADDIN_REG_PATH_32
        End If
        Return getRegValue(REG_PATH, "installDirectory")
    End Function

    Public Function is64bits() As Boolean
        ' This reflects the running process, not the OS, so a 32-bit process on 64-bit Windows
        ' sees "x86" here.
        Dim env_var As String = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE")
        If env_var = "AMD64" Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Opens the key read-only under HKEY_LOCAL_MACHINE. A missing key returns Nothing, and the
    ''' stored value is converted implicitly to String.
    ''' </summary>
    Public Function getRegValue(ByVal regPath As String, ByVal regKey As String) As String
        Dim reg_key As RegistryKey

        reg_key = Registry.LocalMachine.OpenSubKey(regPath)
        Dim registry_value As String = Nothing
        If Not reg_key Is Nothing Then
            registry_value = reg_key.GetValue(regKey)
            reg_key.Close()
        End If

        Return registry_value
    End Function

End Module
