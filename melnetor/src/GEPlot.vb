Imports System.Text
Imports System.Management
Imports Microsoft.Win32        ' Serve per il registro
Imports System.Security.Cryptography ' Serve per il DES (Cifratura simmetrica)
Imports System.Net.NetworkInformation
Imports System.IO

Public Class GEPlot
    Private Const m_PRODUCT_SERIAL As String = "0000000087"
    Private Const m_Version As String = "2016-04-18"

    '--------------------- x il confronto
    Private Const iMaxN As Integer = 7
    Private sCH() As String = {"KEY_PART_1", "KEY_PART_2", "KEY_PART_3", "KEY_PART_4", "KEY_PART_5", "KEY_PART_6"}
    Private m_CI1 As String    ' Chiave permanente (Stringa letta dal sistema o passata dall'esterno)
    Private m_R1 As String     ' Chiave revisione (Stringa usata per il confronto + skeema di sincronizzazione)
    Private m_Time1 As String  ' Ultima Data/ora di utilizzo rilevato (data/ora criptata o non-criptata a seconda delle funzioni di impostazione)
    Private m_Time2 As String  ' Data/Ora rilevata 
    Private m_CI2 As String    ' Chiave permanente rilevata
    Private m_R2 As String     ' Revisione letta
    Private m_F As String
    Private m_CH As String
    Private m_Imp1 As String
    Private m_Imp2 As String
    Private m_Pos As String
    Private m_fDbg As String
    Private m_sS() As Char = {"C"c, "B"c, "H"c, "D"c, "I"c, "I"c}
    Private m_sST() As Char = {"G"c, "J"c, "C"c, "H"c, "I"c, "I"c}
    Private m_M1 As String
    Private m_FX As String
    Private m_CP As String
    Private m_GU As String

    Public WriteOnly Property fDebug() As String
        Set(ByVal value As String)
            m_fDbg = value
        End Set
    End Property

#Region "Proprietà Mutuabili"

    ' Percorso delle chiavi nel registro
    Public WriteOnly Property Pos() As String
        Set(ByVal value As String)
            m_Pos = value
        End Set
    End Property

    ' Fornisce il valore della Chiave Permanente
    Public WriteOnly Property CI1() As String
        Set(ByVal value As String)
            m_CI1 = value
        End Set
    End Property

    ' Fornisce il valore della Chiave Revisione
    Public WriteOnly Property R1() As String
        Set(ByVal value As String)
            m_R1 = value
        End Set
    End Property

    ' Fornisce il valore dell'ultima Data/Ora
    Public WriteOnly Property Time1() As String
        Set(ByVal value As String)
            m_Time1 = value
        End Set
    End Property

    ' Percorso file delle chiavi 
    Public WriteOnly Property F() As String
        Set(ByVal value As String)
            m_F = value
        End Set
    End Property

    Public WriteOnly Property FX() As String
        Set(ByVal value As String)
            m_FX = value
        End Set
    End Property

#End Region


#Region "Proprietà Immutabili"

    ' Ritorna il Valore della Chiave Permanente Letta nel registro
    Public ReadOnly Property CI2() As String
        Get
            CI2 = m_CI2
        End Get
    End Property

    ' Ritorna il Valore della Chiave Revisione Letta nel registro
    Public ReadOnly Property R2() As String
        Get
            R2 = m_R2
        End Get
    End Property

    ' Ritorna il Valore dell'Impronta =e="e_e
    Public ReadOnly Property Impronta1() As String
        Get
            Impronta1 = m_Imp1
        End Get
    End Property

    ' Ritorna il Valore dell'Impronta =e="e_e
    Public ReadOnly Property Impronta2() As String
        Get
            Impronta2 = m_Imp2
        End Get
    End Property

    ' Ritorna il Valore della Chiave Permanente Criptata
    Public ReadOnly Property CP() As String
        Get
            CP = m_CP
        End Get
    End Property

    ' Ritorna le Istruzioni per trovare il Valore della Chiave Permanente Criptata
    Public ReadOnly Property GU() As String
        Get
            GU = m_GU
        End Get
    End Property

    ' Ritorna il Valore dell'ultima Data/Ora utilizzo letto nel registro
    Public ReadOnly Property Time2() As String
        Get
            Time2 = m_Time2
        End Get
    End Property

#End Region

    Private Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String

        ' DES, modo CBC.
        ' Richiede la dichiarazione di "Imports System.Security.Cryptography"

        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim byInput() As Byte
        Dim lRetVal As String
        Dim objDESprovider As System.Security.Cryptography.DESCryptoServiceProvider
        Dim objMemoryStream As System.IO.MemoryStream, _
        objDESstream As System.Security.Cryptography.CryptoStream

        Try
            byKey = System.Text.UTF8Encoding.UTF8.GetBytes(Left$(strEncrKey, 8))
            byInput = System.Text.UTF8Encoding.UTF8.GetBytes(strText)

            objDESprovider = New DESCryptoServiceProvider
            objMemoryStream = New System.IO.MemoryStream

            objDESstream = New CryptoStream(objMemoryStream, objDESprovider.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            objDESstream.Write(byInput, 0, byInput.Length)
            objDESstream.FlushFinalBlock()

            lRetVal = Convert.ToBase64String(objMemoryStream.ToArray())

        Catch ex As Exception

            lRetVal = ex.Message

        End Try

        Return lRetVal

    End Function

    Private Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String

        ' DES, modo CBC.
        ' Richiede la dichiarazione di "Imports System.Security.Cryptography"

        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim byInput(strText.Length) As Byte
        Dim objDESprovider As System.Security.Cryptography.DESCryptoServiceProvider
        Dim objMemoryStream As System.IO.MemoryStream
        Dim objDESstream As System.Security.Cryptography.CryptoStream
        Dim lRetVal As String

        Try
            byKey = System.Text.UTF8Encoding.UTF8.GetBytes(Left$(sDecrKey, 8))
            objDESprovider = New DESCryptoServiceProvider
            byInput = Convert.FromBase64String(strText)
            objMemoryStream = New System.IO.MemoryStream

            objDESstream = New CryptoStream(objMemoryStream, objDESprovider.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)

            objDESstream.Write(byInput, 0, byInput.Length)
            objDESstream.FlushFinalBlock()

            Dim oEncoding As System.Text.Encoding = System.Text.UTF8Encoding.UTF8
            lRetVal = oEncoding.GetString(objMemoryStream.ToArray())

        Catch ex As Exception

            lRetVal = ex.Message

        End Try

        Return lRetVal

    End Function

#Region "Metodi"


    '< 1.2 >
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
    '</1.2>


    Public Sub Metti()
        If (m_F <> String.Empty) Then

            Dim iFileNum As Integer = FreeFile()
            FileOpen(iFileNum, m_F, OpenMode.Output)
            Print(iFileNum, EncryptString128Bit(m_Time1, m_CH) & vbCrLf)
            Print(iFileNum, EncryptString128Bit(m_CI1, m_CH) & vbCrLf)
            Print(iFileNum, EncryptString128Bit(m_R1, m_CH))
            FileClose(iFileNum)

        ElseIf (m_Pos <> String.Empty) Then

            Dim oRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey(m_Pos, True)
            oRegKey.SetValue("Tm", EncryptString128Bit(m_Time1, m_CH))
            oRegKey.SetValue("PCID", EncryptString128Bit(m_CI1, m_CH))
            oRegKey.SetValue("K", EncryptString128Bit(m_R1, m_CH))
            oRegKey.Close()

        End If
    End Sub


    Public Sub Prendi()
        Dim iFileNum As Integer
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        m_Time2 = ""
        m_CI2 = ""
        m_R2 = ""

        If IO.File.Exists(m_F) Then
            iFileNum = FreeFile()
            FileOpen(iFileNum, m_F, OpenMode.Input)
            s1 = LineInput(iFileNum)
            s2 = LineInput(iFileNum)
            s3 = LineInput(iFileNum)
            FileClose(iFileNum)
            m_Time2 = DecryptString128Bit(s1, m_CH)
            m_CI2 = DecryptString128Bit(s2, m_CH)
            m_R2 = DecryptString128Bit(s3, m_CH)
        ElseIf (m_Pos <> String.Empty) Then

            Dim oRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey(m_Pos, True)

            s1 = CStr(oRegKey.GetValue("Tm", String.Empty))
            s2 = CStr(oRegKey.GetValue("PCID", String.Empty))
            s3 = CStr(oRegKey.GetValue("K", String.Empty))
            oRegKey.Close()
            m_Time2 = DecryptString128Bit(s1, m_CH)
            m_CI2 = DecryptString128Bit(s2, m_CH)
            m_R2 = DecryptString128Bit(s3, m_CH)
        End If

    End Sub


    Public Function Illumina(ByVal sString As String) As String
        Dim sResult As String = String.Empty
        sResult = DecryptString128Bit(sString, m_CH)
        Illumina = sResult
    End Function


    Public Function Buio(ByVal sString As String) As String
        Dim sResult As String = String.Empty
        sResult = EncryptString128Bit(sString, m_CH)
        Buio = sResult
    End Function


    Public Function bNumeri() As Boolean
        Dim bNL As Boolean = True
        Dim sHID As String
        Prendi()
        sHID = getHash_Id()
        If (sHID <> m_CI2) Then
            bNL = False
        End If
        Return bNL
    End Function


    Public Function GetCombinedSerialNumber() As String
        Dim sResult As String
        Dim sDisk As String = GetDiskSerialNumber()
        If (sDisk = "0") Then
            sResult = "Error"
        Else
            sResult = m_PRODUCT_SERIAL & sDisk
        End If
        GetCombinedSerialNumber = sResult
    End Function


    Public Function getCPUId() As String

        Dim result = ""
        Dim oManagementObject As ManagementObject = Nothing
        Dim oManagementObjectCollection As ManagementObjectCollection

        Dim oManagementObjectSearcher As New ManagementObjectSearcher("Select * From Win32_Processor")
        oManagementObjectCollection = oManagementObjectSearcher.Get()

        For Each oManagementObject In oManagementObjectCollection
            ' ProcessorID is unique to an INSTALLED CPU.
            If result = String.Empty Then result = CStr(oManagementObject("ProcessorID"))
        Next
        oManagementObjectSearcher.Dispose()
        oManagementObjectSearcher = Nothing
        oManagementObject.Dispose()
        oManagementObject = Nothing

        Return result

    End Function

    Private Function GetDiskSerialNumber() As String

        Dim i As Integer
        Dim lpVolumeNameBuffer As String = Space(1024)
        Dim pLen As Integer
        Dim lpVolumeSerialNumber As Integer
        Dim lpFileSystemNameBuffer As String = Space(1024)

        Dim sVal As String
        Dim sRet As String = "C:\"

        If GetVolumeInformation(sRet, lpVolumeNameBuffer, Len(lpVolumeNameBuffer), lpVolumeSerialNumber, pLen, i, lpFileSystemNameBuffer, Len(lpFileSystemNameBuffer)) = 0 Then
            sVal = "0"
        Else
            sVal = Format(Math.Abs(lpVolumeSerialNumber), "0000000000")
        End If

        Return sVal

    End Function

    Public Function getMAC_Address() As String

        Try

            Dim oInterface As NetworkInterface = Nothing

            Dim networkInterfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
            Dim result As String = String.Empty


            For iit As Integer = 0 To networkInterfaces.Length - 1

                oInterface = networkInterfaces(iit)
                result = oInterface.GetPhysicalAddress().ToString()

                If Not result = String.Empty Then Exit For

            Next

            oInterface = Nothing

            Return result

        Catch ex As Exception

            MsgBox(ex.ToString)

            Return String.Empty

        End Try

    End Function

    Public Function getHash_Id() As String

        Try
            Dim sCpuId = cpuId()
            Dim sBiosId = biosId()
            Dim sBaseId = baseId()
            Dim combinedString = "CPU >> " + sCpuId + Environment.NewLine + "BIOS >> " + sBiosId + Environment.NewLine + "BASE >> " + sBaseId
            Dim hash = GEPlot.GetHash(combinedString) ' Stringa esadecimale
            Return hash

        Catch ex As Exception

            MsgBox(ex.ToString)

            Return String.Empty

        End Try

    End Function


    Public Function bCS() As Boolean
        bCS = False

        Dim iLen As Integer = CInt(FileLen(m_FX))
        Dim s1 As String = iLen.ToString
        Dim s2 As String = String.Empty
        Dim s3 As String = String.Empty

        For i As Integer = m_sS.GetUpperBound(0) To 0 Step -1

            Dim iA = CInt(Convert.ToInt32(m_sS(i)) - 65)
            s2 += iA.ToString

        Next

        For i As Integer = m_sST.GetUpperBound(0) To 0 Step -1

            Dim iA = CInt(Convert.ToInt32(m_sST(i)) - 65)
            s3 += iA.ToString

        Next

        If Trim(s1) <> Trim(s3) Then

            bCS = True

        End If

    End Function

    ''' <summary>
    ''' Come Inizializza il tutto
    ''' </summary>
    Public Sub New()
        m_CH = String.Empty
        m_CH += "6"

        For i As Byte = 0 To sCH.Length - 1

            m_CH += sCH(i)

        Next

        m_CH += "1"

        m_M1 = "88661A5BB75074CE0A7D7D08E1ABD2799784A456DA"
        m_Imp1 = "kDxV3qdUmbbFB3XKt3prtw=="
        m_Imp2 = "YO5POiuopnHw0iQZA7+yzg=="
        m_CP = "pwuwLmrj4YeGHZlsHnUidG4p/udBz63npXOR/8XfR9E="
        m_GU = "67M6tQ2wbDGUb33Q+hedDtE+BWfxxSsvRtJObVuQWXf1pDEu/+pQeHY+tCp6x1d7"
    End Sub

#Region "Code Project"

    ''' <summary>
    ''' This function uses Rijndael (a symmetric block ciper) to encrypt string data
    ''' </summary>
    ''' <param name="vstrTextToBeEncrypted">The plain text that is to be encrypted</param>
    ''' <param name="vstrEncryptionKey">An encryption key.  This key should be remembered as it'll be needed for decryption
    ''' The key can be up to 32 characters long.</param>
    ''' <returns>Returns the encrypted string in BASE64 encoding.</returns>
    Public Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String, ByVal vstrEncryptionKey As String) As String
        Dim bytValue() As Byte
        Dim bytKey() As Byte
        Dim bytEncoded() As Byte
        Dim bytIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim lngLen As Integer
        Dim lngRemainder As Integer
        Dim ioMemoryStream As MemoryStream
        Dim ioCryptoStream As CryptoStream
        Dim rjn As RijndaelManaged

        ' Convert the plain text string into a byte array 
        ioMemoryStream = New MemoryStream()

        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)

        bytValue = System.Text.Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.ToCharArray())

        ' Make sure the key is 32 characters long. Pad with X's
        lngLen = Len(vstrEncryptionKey)
        If lngLen >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)
        Else
            lngLen = Len(vstrEncryptionKey)
            lngRemainder = 32 - lngLen
            vstrEncryptionKey = vstrEncryptionKey & StrDup(lngRemainder, "X")
        End If

        ' Convert the encryption key into a byte array
        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray())

        rjn = New RijndaelManaged()
        ' Create the encoder to write to the stream
        Try
            ioCryptoStream = New CryptoStream(ioMemoryStream, rjn.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)
            ' Use the crypto stream to write the byte array to the stream.
            ioCryptoStream.Write(bytValue, 0, bytValue.Length)
            ioCryptoStream.FlushFinalBlock()
            ' Convert to encrypted data to a string
            bytEncoded = ioMemoryStream.ToArray()
            ioMemoryStream.Close()
            ioCryptoStream.Close()
        Catch
        End Try
        ' Finally, return the encoded string
        Return Convert.ToBase64String(bytEncoded)
    End Function


    Public Function DecryptString128Bit(ByVal vstrStringToBeDecrypted As String, ByVal vstrDecryptionKey As String) As String
        Dim bytDataToBeDecrypted() As Byte
        Dim bytTemp() As Byte
        Dim bytIV() As Byte = {&H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim ioMemoryStream As MemoryStream
        Dim ioCryptoStream As CryptoStream
        Dim bytDecryptionKey() As Byte
        Dim lngLen As Integer
        Dim lngRemainder As Integer
        Dim strReturnString As String
        Dim rjn As New RijndaelManaged()

        strReturnString = String.Empty

        '  Convert the encrypted text string into a byte array.
        bytDataToBeDecrypted = Convert.FromBase64String(vstrStringToBeDecrypted)

        ' Make sure the key is 32 characters long. Pad with X's
        lngLen = Len(vstrDecryptionKey)
        If lngLen >= 32 Then
            vstrDecryptionKey = Left(vstrDecryptionKey, 32)
        Else
            lngLen = Len(vstrDecryptionKey)
            lngRemainder = 32 - lngLen
            vstrDecryptionKey = vstrDecryptionKey & StrDup(lngRemainder, "X")
        End If

        ' Convert the decryption key into a byte array.
        bytDecryptionKey = System.Text.Encoding.ASCII.GetBytes(vstrDecryptionKey.ToCharArray())

        ' Create a buffer to read the decrypted values into
        ReDim bytTemp(bytDataToBeDecrypted.Length)

        ioMemoryStream = New MemoryStream(bytDataToBeDecrypted)
        ' Create a CryptoStream to read the decrypted values
        Try
            ioCryptoStream = New CryptoStream(ioMemoryStream, rjn.CreateDecryptor(bytDecryptionKey, bytIV), CryptoStreamMode.Read)
            ' Read the decrypted values out the the crypto stream and into the buffer.
            ioCryptoStream.Read(bytTemp, 0, bytTemp.Length)
            ioCryptoStream.FlushFinalBlock()
            ioMemoryStream.Close()
            ioCryptoStream.Close()
        Catch
        End Try
        ' Convert the buffer into a string and return it
        strReturnString = System.Text.Encoding.ASCII.GetString(bytTemp)
        strReturnString = StripNullCharacters(strReturnString)
        Return strReturnString
    End Function



    Public Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String
        Dim intPosition As Integer
        Dim strStringWithoutNulls As String
        intPosition = 1
        strStringWithoutNulls = vstrStringWithNulls

        Do While intPosition > 0
            intPosition = InStr(intPosition, vstrStringWithNulls, vbNullChar)

            If intPosition > 0 Then
                strStringWithoutNulls = Left(strStringWithoutNulls, intPosition - 1) & Right(strStringWithoutNulls, Len(strStringWithoutNulls) - intPosition)
            End If

            If intPosition > strStringWithoutNulls.Length Then
                Exit Do
            End If
        Loop

        Return strStringWithoutNulls
    End Function

#End Region

    Private Shared Function cpuId() As String
        ' Returns the Id of the first CPU. Multiple CPUs are not considered.
        ' If UniqueId is not available, ProcessorId, then Name or Manufacturer plus MaxClockSpeed
        Dim retVal As String = GEPlot.identifier("Win32_Processor", "UniqueId")
        If retVal = "" Then            ' Only works on Win2003/XP and higher
            retVal = GEPlot.identifier("Win32_Processor", "ProcessorId")
            If retVal = "" Then     ' Only works on Win2003/XP and higher
                retVal = GEPlot.identifier("Win32_Processor", "Name")
                If retVal = "" Then
                    retVal = GEPlot.identifier("Win32_Processor", "Manufacturer")
                End If
                retVal += GEPlot.identifier("Win32_Processor", "MaxClockSpeed")
            End If
        End If
        Return retVal
    End Function

    Private Shared Function biosId() As String
        Return GEPlot.identifier("Win32_BIOS", "Manufacturer") _
        + GEPlot.identifier("Win32_BIOS", "SMBIOSBIOSVersion") _
        + GEPlot.identifier("Win32_BIOS", "IdentificationCode") _
        + GEPlot.identifier("Win32_BIOS", "SerialNumber") _
        + GEPlot.identifier("Win32_BIOS", "ReleaseDate") _
        + GEPlot.identifier("Win32_BIOS", "Version")
    End Function

    Private Shared Function baseId() As String
        Return GEPlot.identifier("Win32_BaseBoard", "Model") _
        + GEPlot.identifier("Win32_BaseBoard", "Manufacturer") _
        + GEPlot.identifier("Win32_BaseBoard", "Name") _
        + GEPlot.identifier("Win32_BaseBoard", "SerialNumber")
    End Function


    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result = ""
        Dim mc As New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            ' Only get the first one
            If result = "" Then
                ' Some of the results may not be available: errors are simply ignored.
                Try
                    result = mo(wmiProperty).ToString()
                Catch
                End Try
            End If
        Next
        Return result
    End Function

    ' Plus a routine
    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String, ByVal wmiMustBeTrue As String) As String
        Dim result = ""
        Dim mc As New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            ' Only get the first one
            If mo(wmiMustBeTrue).ToString() = "True" Then
                If result = "" Then
                    ' Some of the results may not be available: errors are simply ignored.
                    Try
                        result = mo(wmiProperty).ToString()
                    Catch
                    End Try
                End If
            End If
        Next
        Return result
    End Function

    Private Shared Function GetHash(ByVal s As String) As String
        ' Create a new instance of the MD5 object.
        Dim sec As MD5 = New MD5CryptoServiceProvider()
        ' Create a new ASCIIEncoding object
        Dim ASCII As New System.Text.ASCIIEncoding()
        ' Convert the text to a byte array
        Dim bt As Byte() = ASCII.GetBytes(s)

        Return GetHexString(sec.ComputeHash(bt))
    End Function


    Private Shared Function GetHexString(ByVal bt As Byte()) As String
        Dim s As String = String.Empty

        Dim i As Integer
        For i = 0 To bt.Length - 1
            Dim bBuffer As Byte = bt(i)
            Dim iB As Integer = CInt(bBuffer)
            Dim iLow As Integer = CInt(iB And &HF)
            Dim iHigh As Integer = CInt((iB >> 4) And &HF)

            If (iHigh > 9) Then
                s &= ChrW((iHigh - 10) + &H41)
            Else
                s &= iHigh.ToString()
            End If

            If (iLow > 9) Then
                s &= ChrW((iLow - 10) + &H41)
            Else
                s &= iLow.ToString()
            End If

            Dim iBase = i + 1

            If iBase <> bt.Length AndAlso iBase Mod 2 = 0 Then
                s &= "-"
            End If

        Next
        Return s
    End Function
#End Region

End Class
