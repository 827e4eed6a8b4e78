Option Explicit On
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Xml
''' <summary>
''' Keeps an application's trial and registration state in two mirrored stores: string values under
''' HKLM\Software in the registry, and a hidden file holding an XML document that is DES-encrypted
''' and Base64-encoded as a whole. Setup calls CreateRegistryKey or CreatePermanentKey first, which
''' fill Key and UnlockCode through SetRegistrationKey; CreatePermanentKey also sets XML_File and
''' creates the file. CreateExpirySetting or CreatePermanentSetting then writes the start date,
''' period, status and days-used values. Reads try the application key, then the copy under the
''' parent key, then the in-memory xmlDoc. xmlDoc, xmlRoot, XML_File and permanentFileS are shared
''' by all file methods, so node methods only work after CreatePermanentKey has run in the same
''' process.
''' </summary>
Module WARegistry

    ''' <summary>
    ''' Value names mirrored across the stores, in the order compareRegValues and compareFileValues
    ''' check them.
    ''' </summary>
    Public regVal() As String = {"key", "t1", "P", "t2", "G"}

    Private Declare Function GetWindowsDirectory Lib "kernel32.dll" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Default parent key name that IsRegistered and SetRegistrationKey use as the second place to
    ''' look.
    ''' </summary>
    Public Const permanentKey As String = "WA"
    Public Const appKey As String = "Radion"
    Public Const productName As String = "Radion"
    ''' <summary>
    ''' Prefixes every generated key; being two characters, it fills positions 1–2, which is why the
    ''' unlock-code loop in SetRegistrationKey starts at 3.
    ''' </summary>
    Public Const productNo As String = "55"

    Private _unlockCode As String
    Private _xmlFile As String
    ''' <summary>
    ''' Holds the registration key in plain text; it is encrypted only when written to a store.
    ''' </summary>
    Private _key As String
    Private permanentFileS As FileStream
    ''' <summary>
    ''' getNodeValue reads only this in-memory document; nothing in this module loads it back from
    ''' XML_File.
    ''' </summary>
    Public xmlDoc As New XmlDocument()
    Private xmlRoot As XmlNode

    Property UnlockCode() As String
        Get
            Return _unlockCode
        End Get
        Set(ByVal value As String)
            _unlockCode = value
        End Set
    End Property

    Property Key() As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            _key = value
        End Set
    End Property

    '------------------------------------------------------------
    Property XML_File() As String ' its a property name
        Get                       ' Get property returns to consumer
            Return _xmlFile
        End Get
        Set(ByVal value As String)  ' Set property used to get input from the consumer
            _xmlFile = value
        End Set
    End Property
    '------------------------------------------------------------
    Public Function IsRegistryCreated(ByVal applicationName As String) As Boolean
        Dim appKey As RegistryKey
        appKey = Registry.LocalMachine.OpenSubKey("Software\" & applicationName, True)

        If Not appKey Is Nothing Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' CreateSubKey also opens an existing key, so a repeat call reuses it; SetRegistrationKey must
    ''' run before SetValue because it fills Key, reusing a stored key when one is found.
    ''' </summary>
    Public Function CreateRegistryKey(ByVal ApplicationName As String) As Boolean
        Dim appKey As RegistryKey
        Dim swKey As RegistryKey

        swKey = Registry.LocalMachine.OpenSubKey("Software", True)

        appKey = swKey.CreateSubKey(ApplicationName)


        SetRegistrationKey(ApplicationName)
        appKey.SetValue("key", Encrypt(Key))

        Return True
    End Function

    ''' <summary>
    ''' Expects the key made by CreateRegistryKey. The start date is stored with Date.ToString and
    ''' read back by CDate in ExpiryPeriod, so both must see the same culture; the days-used counter
    ''' "G" starts at 1.
    ''' </summary>
    Public Function CreateExpirySetting(ByVal ApplicationName As String, ByVal startDate As Date, ByVal evaluationPeriod As Integer) As Boolean
        Dim appKey As RegistryKey

        appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)

        appKey.SetValue("t1", Encrypt(startDate.ToString))
        appKey.SetValue("P", Encrypt(evaluationPeriod.ToString))
        appKey.SetValue("t2", Encrypt("Not Registered"))
        appKey.SetValue("G", Encrypt("1"))
        Return True
    End Function

    ''' <summary>
    ''' Sets the period to 0 in both stores, so ExpiryPeriod then returns 0 unless the stored start
    ''' date is after today; each store's failure is swallowed separately so one missing store
    ''' doesn't block the other, and the result is True either way.
    ''' </summary>
    Public Function Expired(ByVal ApplicationName As String) As Boolean

        Try
            Dim appKey As RegistryKey
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)
            appKey.SetValue("P", Encrypt("0"))
        Catch ex As Exception

        End Try
        Try
            updateNode("P", Encrypt("0"))
        Catch ex As Exception

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Looks for the status value in the application key, then the parent-key copy, then the
    ''' in-memory file document; if none exists, value stays Nothing.
    ''' </summary>
    Public Function IsRegistered(ByVal applicationName As String) As Boolean
        Dim appKey As RegistryKey
        Dim appKey1 As RegistryKey
        Dim value As String

        appKey = Registry.LocalMachine.OpenSubKey("Software\" & applicationName, True)
        appKey1 = Registry.LocalMachine.OpenSubKey("Software\" & permanentKey & "\" & applicationName, True)

        If Not appKey Is Nothing Then
            value = Decrypt(appKey.GetValue("t2"))
        ElseIf Not appKey1 Is Nothing Then
            value = Decrypt(appKey1.GetValue("t2"))
        ElseIf File.Exists(XML_File) Then
            value = Decrypt(getNodeValue("t2"))
        End If
        ' Any decrypted value other than exactly "Not Registered" counts as registered, for
        ' example "Registered" written by RegisterProduct; a failed decrypt returns Nothing and
        ' counts as unregistered.
        If value = "Not Registered" Or value Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Removes only the application key, not the parent-key copy or the file; DeleteSubKey throws
    ''' if the key is missing or still has subkeys.
    ''' </summary>
    Public Function DeleteRegistry(ByVal ApplicationName As String) As Boolean
        Dim swKey As RegistryKey
        swKey = Registry.LocalMachine.OpenSubKey("Software", True)
        swKey.DeleteSubKey(ApplicationName)
        Return True
    End Function
    ''' <summary>
    ''' Encrypts with DES using the first eight characters of the constant as key and a fixed IV,
    ''' then Base64-encodes; because key and IV never change, equal plaintexts give equal
    ''' ciphertexts, which lets the compare methods match encrypted values directly. Any exception
    ''' yields Nothing.
    ''' </summary>
    Public Function Encrypt(ByVal strText As String) As String
        Const pass As String = "ENCRYPTION_KEY_PLACEHOLDER"

        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, _
  &H90, &HAB, &HCD, &HEF}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(pass, 8))

            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch e As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Reverses Encrypt with the same key and IV; bad Base64 or padding makes it return Nothing.
    ''' </summary>
    Public Function Decrypt(ByVal strText As String) As String
        Const pass As String = "ENCRYPTION_KEY_PLACEHOLDER"
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        ' This array is replaced by the Base64 result below; its size here has no effect on the
        ' output.
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(pass, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)

            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8

            Return encoding.GetString(ms.ToArray)
        Catch e As System.Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The permanentKey parameter hides the module constant. Lookup order is application key, then
    ''' parent-key copy, then the in-memory node; a missing value becomes "" through CStr, and any
    ''' exception also gives "".
    ''' </summary>
    Public Function GetRegistrationKey(ByVal permanentKey As String, ByVal ApplicationName As String) As String
        Dim appKey As RegistryKey
        Try

            appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)
            If appKey Is Nothing Then

                appKey = Registry.LocalMachine.OpenSubKey("Software\" & permanentKey & "\" & ApplicationName, True)
                If appKey Is Nothing Then
                    GetRegistrationKey = getNodeValue("key")
                Else
                    GetRegistrationKey = CStr(appKey.GetValue("key"))
                End If
            Else
                GetRegistrationKey = CStr(appKey.GetValue("key"))
            End If
            If GetRegistrationKey <> "" Then
                GetRegistrationKey = Decrypt(GetRegistrationKey)
            Else
                GetRegistrationKey = ""
            End If

        Catch ex As Exception
            GetRegistrationKey = ""
        End Try
    End Function

    ''' <summary>
    ''' A parentKey of Nothing or "" selects the application key, since VB treats both as equal to
    ''' Nothing in this comparison.
    ''' </summary>
    Public Function ExpiryPeriod(ByVal parentKey As String, ByVal ApplicationName As String) As Integer

        Dim startdate As Date
        Dim period As Integer
        Dim adate As Date
        Dim appKey As RegistryKey
        If parentKey = Nothing Then
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)
        Else
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\" & ApplicationName, True)
        End If

        startdate = CDate(Decrypt(appKey.GetValue("t1")))
        period = CInt(Decrypt(appKey.GetValue("P")))

        adate = startdate.AddDays(period)

        ' Example: start date at midnight ten days ago, period 30; adate is 20 days ahead, the
        ' seconds difference is positive, and the result is 30 - 20 + 1 = 11. Once adate is not
        ' after today's midnight the result is 0.
        If DateDiff(DateInterval.Second, Now.Date, adate) > 0 Then
            Return CInt(period - DateDiff(DateInterval.Day, Now.Date, adate) + 1)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Writes the encrypted "Registered" status to the application key and then to the file's "t2"
    ''' node; the application key must already exist.
    ''' </summary>
    Public Function RegisterProduct(ByVal applicationName As String) As Boolean
        Dim appKey As RegistryKey
        Dim regString As String
        appKey = Registry.LocalMachine.OpenSubKey("Software\" & applicationName, True)
        regString = Encrypt("Registered")

        appKey.SetValue("t2", regString)
        updateNode("t2", regString)

        Return True
    End Function
    ''' <summary>
    ''' Fills Key and UnlockCode. A new key is "55" followed by five random numbers from 65 to 90,
    ''' each two digits, giving twelve digits; a stored key is reused as is.
    ''' </summary>
    Private Sub SetRegistrationKey(ByVal applicationName As String)
        Dim index As Integer
        Dim tempValue As String
        Dim tempSKey As String
        Dim tempSKey1 As String
        tempValue = ""
        tempSKey1 = ""
        tempSKey = ""
        Key = GetRegistrationKey(permanentKey, applicationName)
        If Key = "" Then
            For index = 0 To 4
                tempSKey &= RandomNumber(90, 65)
            Next
            tempSKey = productNo & tempSKey
            ' Example: randoms 72, 65, 90, 80, 77 give key "557265908077"; positions 3, 5, 7, 9,
            ' 11 yield pairs 72, 65, 90, 80, 77 and Chr turns them into "HAZPM".
            For index = 3 To 12 Step 2

                tempSKey1 = tempSKey1 & Chr(CInt(Mid(tempSKey, index, 2)))
            Next
            Key = tempSKey
        Else
            tempSKey = Key
            For index = 0 To 4
                tempValue = tempValue & RandomNumber(90, 65)
            Next
            ' Ten random digits are put in front of the stored key, so positions 13–22 are the
            ' stored key's positions 3–12; the unlock code therefore matches the one derived when
            ' the key was created, whatever the random prefix.
            tempValue = tempValue & tempSKey
            For index = 13 To 22 Step 2
                tempSKey1 = tempSKey1 & Chr(CInt(Mid(tempValue, index, 2)))
            Next

        End If

        UnlockCode = tempSKey1
    End Sub

    Public Function GetUnlockCode(ByVal ApplicationName As String) As String
        SetRegistrationKey(ApplicationName)
        Return UnlockCode
    End Function

    ''' <summary>
    ''' Rnd returns a value in [0, 1), so for (90, 65) the expression spans 26 values and Int gives
    ''' 65 to 90 inclusive; an error returns 1.
    ''' </summary>
    Public Function RandomNumber(ByVal Upper As Integer, _
     ByVal Lower As Integer) As Integer
        On Error GoTo L0
        Randomize()
        Return CInt(Int((Upper - Lower + 1) * Rnd() + Lower))
L0:
        Return 1
    End Function
    ''' <summary>
    ''' Creates Software\parentKey\ApplicationName, sets XML_File, builds the key, and writes it to
    ''' the registry and the file. createPermanentFile must run before addNewNode, because
    ''' addNewNode takes xmlDoc.FirstChild as the root that createPermanentFile appends.
    ''' </summary>
    Public Function CreatePermanentKey(ByVal parentKey As String, ByVal ApplicationName As String, ByVal fileName As String) As Boolean
        Dim parentRegKey As RegistryKey
        Dim appRegKey As RegistryKey
        Dim swKey As RegistryKey

        swKey = Registry.LocalMachine.OpenSubKey("Software", True)

        parentRegKey = swKey.CreateSubKey(parentKey)
        XML_File = fileName
        swKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\", True)

        appRegKey = swKey.CreateSubKey(ApplicationName)

        SetRegistrationKey(ApplicationName)

        appRegKey.SetValue("key", Encrypt(Key))

        createPermanentFile()

        addNewNode("key", Encrypt(Key))

        Return True
    End Function

    ''' <summary>
    ''' Mirrors CreateExpirySetting into the parent-key copy and adds the same encrypted values as
    ''' file nodes; each addNewNode rewrites the whole encrypted document.
    ''' </summary>
    Public Function CreatePermanentSetting(ByVal parentKey As String, ByVal ApplicationName As String, ByVal startDate As Date, ByVal evaluationPeriod As Integer) As Boolean
        Dim appKey As RegistryKey

        appKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\" & ApplicationName, True)

        appKey.SetValue("t1", Encrypt(startDate.ToString))
        addNewNode("t1", Encrypt(startDate.ToString))

        appKey.SetValue("P", Encrypt(evaluationPeriod.ToString))
        addNewNode("P", Encrypt(evaluationPeriod.ToString))

        appKey.SetValue("t2", Encrypt("Not Registered"))
        addNewNode("t2", Encrypt("Not Registered"))

        appKey.SetValue("G", Encrypt("1"))
        addNewNode("G", Encrypt("1"))

        Return True
    End Function

    ''' <summary>
    ''' The file node is updated only on the parent-key path; the registry value is written on both
    ''' paths.
    ''' </summary>
    Public Sub setNoOfDaysUsed(ByVal parentKey As String, ByVal ApplicationName As String, ByVal days As Integer)
        Dim appKey As RegistryKey
        If parentKey = Nothing Then
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)
        Else
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\" & ApplicationName, True)
            updateNode("G", Encrypt(days.ToString))
        End If
        appKey.SetValue("G", Encrypt(days.ToString))
    End Sub

    Public Function getNoOfDaysUsed(ByVal parentKey As String, ByVal ApplicationName As String) As Integer
        Dim appKey As RegistryKey
        If parentKey = Nothing Then
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & ApplicationName, True)
        Else
            appKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\" & ApplicationName, True)
        End If
        ' Integer.Parse throws if the value is missing or fails to decrypt, unlike most readers
        ' here, which return Nothing or "".
        Return Integer.Parse(Decrypt(appKey.GetValue("G")))

    End Function

    ''' <summary>
    ''' True only when both the parent key and the application key under it exist.
    ''' </summary>
    Public Function IsPermanentKeyCreated(ByVal parentKey As String, ByVal applicationName As String) As Boolean
        Dim appKey As RegistryKey
        Dim appKey1 As RegistryKey
        appKey = Registry.LocalMachine.OpenSubKey("Software\" & parentKey, True)
        If Not appKey Is Nothing Then
            appKey1 = Registry.LocalMachine.OpenSubKey("Software\" & parentKey & "\" & applicationName, True)
            If appKey1 Is Nothing Then
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the encrypted text of a document with just an empty root element and marks the file
    ''' hidden and system; closing the StreamWriter also closes permanentFileS.
    ''' </summary>
    Private Sub createPermanentFile()
        Try

            permanentFileS = New FileStream(XML_File, FileMode.OpenOrCreate, FileAccess.Write)

            File.SetAttributes(XML_File, FileAttributes.Hidden Or FileAttributes.System)

            xmlRoot = xmlDoc.CreateNode(XmlNodeType.Element, Nothing, "root", Nothing)

            xmlDoc.AppendChild(xmlRoot)
            Dim permanentFileW As StreamWriter = New StreamWriter(permanentFileS)

            permanentFileW.Write(Encrypt(xmlDoc.InnerXml))
            permanentFileW.Flush()
            permanentFileW.Close()
            permanentFileW.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends the element under the root in memory, then writes the whole document, encrypted,
    ''' from the start of the file.
    ''' </summary>
    Public Sub addNewNode(ByVal key As String, ByVal value As String)
        Dim xmlChildNode As XmlNode
        Try

            permanentFileS = New FileStream(XML_File, FileMode.OpenOrCreate, FileAccess.ReadWrite)
            Dim permanentFileW As StreamWriter

            xmlRoot = xmlDoc.FirstChild

            xmlChildNode = xmlDoc.CreateNode(XmlNodeType.Element, Nothing, key, Nothing)
            xmlChildNode.InnerText = value
            xmlRoot.AppendChild(xmlChildNode)

            permanentFileW = New StreamWriter(permanentFileS)
            permanentFileW.Write(Encrypt(xmlDoc.InnerXml))
            permanentFileW.Flush()
            permanentFileW.Close()
            permanentFileW.Dispose()
            permanentFileS.Flush()
            permanentFileS.Close()
            permanentFileS.Dispose()
        Catch Ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Truncate empties the file before the whole document is rewritten; only the first element
    ''' with the given tag is changed.
    ''' </summary>
    Public Sub updateNode(ByVal key As String, ByVal value As String)
        Try
            permanentFileS = New FileStream(XML_File, FileMode.Truncate, FileAccess.ReadWrite)
        Catch Ex As Exception
        End Try
        Try

            Dim permanentFileW As StreamWriter
            xmlDoc.GetElementsByTagName(key).Item(0).InnerText = value

            permanentFileW = New StreamWriter(permanentFileS)
            permanentFileW.Write(Encrypt(xmlDoc.InnerXml))

            permanentFileW.Flush()
            permanentFileW.Close()
            permanentFileW.Dispose()


        Catch Ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' A missing tag makes Item(0) return Nothing, and the resulting exception gives Nothing.
    ''' </summary>
    Public Function getNodeValue(ByVal node As String) As String
        Try


            Return xmlDoc.GetElementsByTagName(node).Item(0).InnerText

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Compares the raw encrypted strings, which works because Encrypt is deterministic; it returns
    ''' False at the first mismatch and True only after all five names match.
    ''' </summary>
    Public Function compareRegValues(ByVal appKey As String, ByVal permKey As String) As Boolean
        Dim appReg As RegistryKey
        Dim permReg As RegistryKey
        Dim vStr As String
        appReg = Registry.LocalMachine.OpenSubKey("Software\" & appKey, True)
        permReg = Registry.LocalMachine.OpenSubKey("Software\" & permKey, True)

        For Each vStr In regVal
            If appReg.GetValue(vStr) = permReg.GetValue(vStr) Then
                compareRegValues = True
            Else
                Return False
            End If
        Next
    End Function

    ''' <summary>
    ''' Compares the registry copy with the in-memory nodes name by name; any exception, such as a
    ''' missing key, gives False.
    ''' </summary>
    Public Function compareFileValues(ByVal permKey As String) As Boolean
        Dim permReg As RegistryKey
        Dim vStr As String

        permReg = Registry.LocalMachine.OpenSubKey("Software\" & permKey, True)

        For Each vStr In regVal

            Try
                If permReg.GetValue(vStr) = getNodeValue(vStr) Then
                    compareFileValues = True
                Else
                    Return False

                End If
            Catch ex As Exception
                Return False
            End Try

        Next
    End Function

    ''' <summary>
    ''' Writes the string as given, with no encryption, so callers pass already-encrypted text when
    ''' it should match the other stores.
    ''' </summary>
    Public Sub setKeyValue(ByVal rKey As String, ByVal skey As String, ByVal value As String)

        Dim appKey As RegistryKey

        appKey = Registry.LocalMachine.OpenSubKey("Software\" & rKey, True)

        appKey.SetValue(skey, value)
    End Sub
    ''' <summary>
    ''' Returns the stored value as is, without decrypting.
    ''' </summary>
    Public Function getKeyValue(ByVal rKey As String, ByVal skey As String) As String

        Dim appKey As RegistryKey

        appKey = Registry.LocalMachine.OpenSubKey("Software\" & rKey, True)
        Return appKey.GetValue(skey)
    End Function
End Module
