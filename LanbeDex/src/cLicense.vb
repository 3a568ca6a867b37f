Imports Firebase
Imports Firebase.Database
Imports Firebase.Database.Query
Imports System.IO
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net.Sockets
Imports System.Globalization

''' <summary>
''' Enforces a per-device, time-limited license kept in one encrypted line on disk and mirrored in a
''' Firebase Realtime Database under the node product ID / order number. register checks the product
''' ID, deletes the local file and calls regisClient, which binds the server record to this machine
''' and writes the file through updateLicenseFile and writeLicenseFile. check reads the file, builds
''' a license either from the server with network time (online) or from the file with the local
''' clock (offline), then checkLicense tests device and expiry, and any failure deletes the file.
''' Info formats the file's contents for display. All methods share the static settings below and
''' the twelve-field order set in writeLicenseFile.
''' </summary>
Public Class cLicense


    '*************************************************************************************
    'ATENCION   ATTENTION    ATENÇÃO   
    'SI MODIFICAS DEBES RECOMPILAR LA DLL
    'Y COPIIAR AL FOLDER DE LIBRERIAS PARA QUE ESTE ACTIVA
    'IF YOU MODIFY YOU MUST RECOMPILE THE DLL
    'AND COPY TO THE LIBRARIES FOLDER FOR IT TO BE ACTIVE
    'SE VOCÊ MODIFICAR, VOCÊ DEVE RECOMPILAR A DLL
    'E COPIAR PARA A PASTA DE BIBLIOTECAS PARA QUE ESTEJA ATIVO
    '*************************************************************************************

    ' REPLACE THESE DATA 
    Private Shared pruductLic As String = "3851"
    ''' <summary>
    ''' Turned into the AES key with ASCII encoding, so its character count is the key length in
    ''' bytes; Rijndael accepts 16, 24 or 32, and the same value must be used to decrypt any file
    ''' already written.
    ''' </summary>
    Private Shared keyLic As String = "REPLACE_WITH_24CHAR_KEY!"
    Private Shared Path As String = "c:\" & "ProgramData\GALDETOR\Licenses\"
    ''' <summary>
    ''' Computed once when the class is initialised; every read, write, delete and existence test in
    ''' this class uses this single path.
    ''' </summary>
    Private Shared FILE_NAME As String = Path & pruductLic & ".lic"
    Private Shared appName As String = "Metamizer"
    Private Shared mainProgram As String = "Excel"
    ''' <summary>
    ''' Returned unchanged by the token factory in online and regisClient, so every database request
    ''' carries this value.
    ''' </summary>
    Private Shared fireBaseAuth As String = "YOUR_FIREBASE_AUTH_SECRET"
    Private Shared fireBaseURL As String = "https://YOUR-FIREBASE-PROJECT.firebaseio.com/"
    '*************************************************************************************


    Private Shared Function offline(arr As String()) As license

        ' Offline checks have no network time, so the local clock stands in as the check time.
        Dim UTCddd As DateTime = TimeSystemNow()

        ' Indices follow the order written by writeLicenseFile (0 name, 1 email, 2 device name, 3
        ' start, 4 end, 7 serial, 8 device ID, 10 type, 11 status); the stored check time at index
        ' 9 is not read.
        Return New license With {.FullName = arr(0), .email = arr(1), .DeviceName = arr(2), .DeviceID = arr(8), .Uuid = arr(7), .LicType = arr(10), .LicStatus = arr(11), .TimeStart = arr(3), .TimeEnd = arr(4), .TimeCheck = UTCddd.ToString("yyyy-MM-dd HH:mm:ss")}

    End Function

    ''' <summary>
    ''' Succeeds only when the license belongs to this machine and its check time is before its end
    ''' time; arr supplies the product and order numbers (indices 5 and 6) needed to rewrite the
    ''' file.
    ''' </summary>
    Private Shared Function checkLicense(userLicNow As license, ByRef arr As String()) As Boolean
        Try
            Dim allGoodCheck As Boolean = False


            If userLicNow.DeviceID = license.getHardware() Then

                ' Convert.ToDateTime parses with the current culture; the stored strings use the
                ' yyyy-MM-dd HH:mm:ss form produced elsewhere in this class.
                Dim Utcdd As DateTime = Convert.ToDateTime(userLicNow.TimeCheck)
                Dim Utccc As DateTime = Convert.ToDateTime(userLicNow.TimeEnd)

                ' A check time equal to the end time already counts as expired, see IsTimeExpired.
                If IsTimeExpired(Utcdd, Utccc) Then
                    userLicNow.LicType = "FREE"
                    userLicNow.LicStatus = "Expired"

                    ' The rewritten file is then deleted by check, because this method returns
                    ' False on this path.
                    updateLicenseFile(arr(5), arr(6), userLicNow)
                    MsgBox("The license has expired. ", vbOKOnly, "GALDETOR - " & appName)

                Else
                    allGoodCheck = True
                End If

            Else
                MsgBox("The license is registered on another device.", vbOKOnly, "GALDETOR - " & appName)
            End If

            Return allGoodCheck

        Catch ex As Exception
            ' Any exception, such as an end time that cannot be parsed, is treated as an invalid
            ' license and leads check to delete the file.
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Returns ten display lines built from the license file when it exists, otherwise seven lines
    ''' describing the free mode.
    ''' </summary>
    Public Shared Function Info() As String()

        Dim infoList As String() = New String() {}

        If File.Exists(FILE_NAME) Then
            Dim arr As String() = readLicenseFile(FILE_NAME)


            ReDim infoList(9)

            infoList(0) = appName
            infoList(1) = "for " & mainProgram
            infoList(2) = "----------------"
            infoList(3) = "Device: " & arr(2)
            infoList(4) = "License type: " & arr(10)
            infoList(5) = "License status: " & arr(11)
            ' The parsed date is concatenated to a string, so it is shown in the current culture's
            ' default date format rather than the stored one.
            infoList(6) = "Date of expiration: " & DateTime.ParseExact(arr(4), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            infoList(7) = "----------------"
            infoList(8) = "Name: " & arr(0)
            infoList(9) = "Email: " & arr(1)

        Else

            ReDim infoList(6)

            infoList(0) = appName
            infoList(1) = "for " & mainProgram
            infoList(2) = "----------------"
            infoList(3) = "License Type: FREE"
            infoList(4) = "----------------"
            infoList(5) = "In order to purchase a " & appName & " license visit"
            infoList(6) = "https://www.license-store.example/"

        End If
        Return infoList

    End Function

    ''' <summary>
    ''' The file holds a single Base64 line; after decryption the plain text is split on "=%=" into
    ''' the twelve fields in writeLicenseFile order.
    ''' </summary>
    Private Shared Function readLicenseFile(FILE_NAME As String) As String()

        Dim Lector As New StreamReader(FILE_NAME)
        Dim cipherText As String = Lector.ReadLine()
        Lector.Close()

        ' A field that itself contained "=%=" would shift every later index, and a bad Base64 line
        ' or wrong key throws here, which neither Info nor check catches.
        Return AESDecryptBase64ToString(cipherText, keyLic).Split(New String() {"=%="}, StringSplitOptions.None)


    End Function

    ''' <summary>
    ''' Creates the license folder if needed and replaces any existing file, so the file always
    ''' reflects only the last license written.
    ''' </summary>
    Private Shared Sub updateLicenseFile(producto As String, pedido As String, dtLic As license)

        If Not Directory.Exists(Path) Then
            Directory.CreateDirectory(Path)
        End If

        If Not File.Exists(FILE_NAME) Then
            writeLicenseFile(producto, pedido, dtLic)
        Else
            File.Delete(FILE_NAME)
            writeLicenseFile(producto, pedido, dtLic)
        End If

    End Sub


    Private Shared Sub writeLicenseFile(producto As String, pedido As String, licUpdate As license)


        ' Creates or truncates the file and releases the handle at once, so the StreamWriter below
        ' can open it.
        File.Create(FILE_NAME).Dispose()
        Dim writrer As New StreamWriter(FILE_NAME)

        ' This order defines the indices read everywhere else: 5 is the product ID and 6 the order
        ' number, which the license object itself does not hold.
        Dim myArray As String() = New String() {licUpdate.FullName, licUpdate.email, licUpdate.DeviceName, licUpdate.TimeStart, licUpdate.TimeEnd, producto, pedido, licUpdate.Uuid, licUpdate.DeviceID, licUpdate.TimeCheck, licUpdate.LicType, licUpdate.LicStatus}


        Dim MyLicDataEncryt As String = AESEncryptStringToBase64(String.Join("=%=", myArray), keyLic)
        writrer.WriteLine(MyLicDataEncryt)

        writrer.Close()

    End Sub

    ''' <summary>
    ''' Opens a TCP connection to the public NIST daytime service on port 13 and reads its whole
    ''' text reply; a network failure throws to the caller.
    ''' </summary>
    Private Shared Function TimeInternetNow() As DateTime
        Dim Lector As New StreamReader((New TcpClient("time.nist.gov", 13)).GetStream())
        ' Substring(7, 17) takes the 17-character yy-MM-dd HH:mm:ss field from the reply, as in
        ' the sample in the next method.
        Dim UTCdd As DateTime = GetHourMinuteSecondFromNISTTime(Lector.ReadToEnd().Substring(7, 17))
        Lector.Close()
        Return UTCdd
    End Function

    ''' <summary>
    ''' AssumeUniversal without AdjustToUniversal makes the parsed UTC value come back converted to
    ''' the machine's local time.
    ''' </summary>
    Private Shared Function GetHourMinuteSecondFromNISTTime(utcDateTimeString As String) As DateTime
        Try
            ' 21-06-24 22:12:42
            Dim Utcccc As DateTime = DateTime.ParseExact(utcDateTimeString, "yy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeUniversal)


            Utcccc.ToString("yyyy-MM-dd HH:mm:ss")

            Return Utcccc

        Catch ex As Exception
            MsgBox("Erreur in conversion", vbOKOnly, "GetHourMinuteSecondFromNIST")

        End Try
    End Function

    Private Shared Function TimeSystemNow() As DateTime

        ' Uses only the whole-hour part of the zone's standard offset; for UTC-5 this gives -5, so
        ' 12:00 UTC becomes 07:00.
        Dim MinutosDiff As Integer = TimeZoneInfo.Local.BaseUtcOffset.Hours

        Return DateTime.UtcNow.AddHours(MinutosDiff)

    End Function

    ''' <summary>
    ''' Compare returns a negative number only when the first time is earlier; a check time of 10:00
    ''' against an end of 10:00 gives 0, so it is expired.
    ''' </summary>
    Private Shared Function IsTimeExpired(UTC_Ahora As DateTime, UTC_Caduca As DateTime) As Boolean
        Dim expired As Boolean

        Select Case DateTime.Compare(UTC_Ahora, UTC_Caduca)
            Case Is < 0
                expired = False
            Case Is >= 0
                expired = True
        End Select

        Return expired

    End Function

    ''' <summary>
    ''' Any exception from the ping, as well as a failed reply, sends check down the offline path.
    ''' </summary>
    Private Shared Function CheckInternetConnection() As Boolean
        Try
            Return My.Computer.Network.Ping("www.google.com")
        Catch
            Return False
        End Try
    End Function

    Private Shared Function AESEncryptStringToBase64(strPlainText As String, strKey As String) As String

        '************************************************************************************************
        'AES (Rijndael) encryption uses a Key and an Salt (Also known as an Initial Vector or IV)
        'A new random IV should be created for each encryption because reusing an IV with the 
        'same Key outputs the same cipher text. This would be the equivalent of reusing the same 
        'password to encrypt every message.
        'To allow you to store the ciphered text as a string, it is often converted to 
        'Base64 (text) after encryption. Since the decryption routine expects the IV 
        'to be attached to the ciphertext, we will attach the IV to the Base64 string 
        'in plain text, so it can be extracted later. The IV is a salt and 
        'is safe to be stored in plain text 
        '************************************************************************************************

        Dim aesAlg As Rijndael = Rijndael.Create()

        ' A 128-bit block makes Rijndael behave as AES and fixes the IV at 16 bytes, which
        ' AESDecryptBase64ToString relies on when it splits off the IV.
        aesAlg.BlockSize = 128 ' AES block size
        aesAlg.FeedbackSize = 128
        aesAlg.KeySize = 256   ' maximum Key size
        aesAlg.Mode = CipherMode.CBC

        With aesAlg
            ' Guid.ToByteArray always yields 16 bytes, matching the block size.
            .IV = Guid.NewGuid().ToByteArray()
            ' Assigning Key replaces the KeySize set above with the actual byte length of strKey.
            .Key = Encoding.ASCII.GetBytes(strKey)

            Using Encryptor As ICryptoTransform = aesAlg.CreateEncryptor()
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, Encryptor, CryptoStreamMode.Write)
                        ' Closing the StreamWriter at its End Using also closes the CryptoStream,
                        ' which writes the final padded block into ms; only after that is
                        ' ms.ToArray complete.
                        Using sw As New StreamWriter(cs)

                            'Write all data to the stream.
                            sw.Write(strPlainText)

                        End Using

                        'Need to prepend the IV to the ciphertext to ensure we have what we need to 
                        'successfully decrypt. We also need to encode the IV, and the combined IV + CipherText
                        'so that we can put it into our database.
                        '******************************************************************************************

                        Return Convert.ToBase64String(aesAlg.IV.Concat(ms.ToArray()).ToArray())

                    End Using
                End Using
            End Using
        End With

    End Function

    ''' <summary>
    ''' Reverses AESEncryptStringToBase64: the first 16 decoded bytes are the IV and the rest is the
    ''' CBC ciphertext.
    ''' </summary>
    Private Shared Function AESDecryptBase64ToString(strCipherText As String, strKey As String) As String

        ' Text that is not valid Base64 throws a FormatException here.
        Dim bytesToBeDecrypted As Byte() = Convert.FromBase64String(strCipherText)
        Dim aesAlg As Rijndael = Rijndael.Create()

        'Since we prepended the IV to the cipherText during encryption, we now need to extract it
        'for use. Rijndael uses 128 bit block size, which is 16 bytes. We just then take the remainder 
        'of the string to get the true cipherText. The salt / IV is stored in plain text, so it is safe
        'to leave it in plaintext and just strip those bytes out. It is not encypted.
        '********************************************************************************************

        aesAlg.BlockSize = 128
        aesAlg.FeedbackSize = 128
        aesAlg.KeySize = 256
        aesAlg.Mode = CipherMode.CBC

        With aesAlg

            .IV = bytesToBeDecrypted.Take(16).ToArray()
            .Key = Encoding.ASCII.GetBytes(strKey)

            Using Decryptor As ICryptoTransform = aesAlg.CreateDecryptor()
                ' Skip(16) drops the IV so only ciphertext reaches the decryptor.
                Using ms As New MemoryStream(bytesToBeDecrypted.Skip(16).ToArray())
                    Using cs As New CryptoStream(ms, Decryptor, CryptoStreamMode.Read)
                        Using sr As New StreamReader(cs)

                            ' A key that differs from the one used to encrypt usually fails the
                            ' padding check and throws a CryptographicException.
                            Return sr.ReadToEnd()

                        End Using
                    End Using
                End Using
            End Using
        End With

    End Function

    ''' <summary>
    ''' Returns False without touching anything when no license file exists; otherwise the file
    ''' survives only if the license passes checkLicense.
    ''' </summary>
    Public Shared Async Function check() As Task(Of Boolean)

        Dim ValCheck As Boolean = False

        If File.Exists(FILE_NAME) Then

            Dim arr As String() = readLicenseFile(FILE_NAME)

            Dim userLicFinal As license

            If CheckInternetConnection() Then
                ' Reachability is tested first, so a lookup or network-time failure after a
                ' successful ping propagates out of check.
                Dim userLicOnline As license = Await online(arr)
                userLicFinal = userLicOnline
            Else
                userLicFinal = offline(arr)
            End If

            ValCheck = checkLicense(userLicFinal, arr)

            ' Removing the file means the user must run register again before check can succeed.
            If Not ValCheck Then File.Delete(FILE_NAME)

        End If

        Return ValCheck

    End Function

    ''' <summary>
    ''' Reloads the license from the server and stamps it with network time, writing back expiry and
    ''' end-date changes; on no match it returns a license whose fields are left unset.
    ''' </summary>
    Private Shared Async Function online(arr As String()) As Task(Of license)

        Dim client = New FirebaseClient(fireBaseURL, New FirebaseOptions() With {
   .AuthTokenAsyncFactory = Function() Task.FromResult(fireBaseAuth)
    })


        ' StartAt plus LimitToFirst(1) returns the first key at or after the order number; with
        ' keys 1001 and 1005 and order 1003 it returns 1005, which the key test below rejects.
        Dim itemsLic = Await client.Child(arr(5)).OrderByKey().StartAt(arr(6)).LimitToFirst(1).OnceAsync(Of license)

        Dim userLicOnline As New license

        ' Called outside the Try, so a failure reaching the time service propagates to check.
        Dim UTCdddd As DateTime = TimeInternetNow()

        Try
            If itemsLic.Count <> 0 Then

                If itemsLic.ElementAt(0).Key = arr(6) Then
                    ' The serial stored in the file must match the server record, otherwise no
                    ' fields are copied.
                    If itemsLic.ElementAt(0).Object.Uuid = arr(7) Then

                        userLicOnline.FullName = itemsLic.ElementAt(0).Object.FullName
                        userLicOnline.email = itemsLic.ElementAt(0).Object.email
                        userLicOnline.DeviceName = itemsLic.ElementAt(0).Object.DeviceName
                        userLicOnline.DeviceID = itemsLic.ElementAt(0).Object.DeviceID
                        userLicOnline.Uuid = itemsLic.ElementAt(0).Object.Uuid
                        userLicOnline.LicType = itemsLic.ElementAt(0).Object.LicType
                        userLicOnline.LicStatus = itemsLic.ElementAt(0).Object.LicStatus
                        userLicOnline.TimeStart = itemsLic.ElementAt(0).Object.TimeStart
                        userLicOnline.TimeEnd = itemsLic.ElementAt(0).Object.TimeEnd

                        userLicOnline.TimeCheck = UTCdddd.ToString("yyyy-MM-dd HH:mm:ss")

                        Dim UTCddddE As DateTime = DateTime.ParseExact(userLicOnline.TimeEnd, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)

                        ' On expiry the server record is overwritten with type FREE and status
                        ' Expired, so later online checks read the expired state.
                        If IsTimeExpired(UTCdddd, UTCddddE) Then
                            userLicOnline.LicType = "FREE"
                            userLicOnline.LicStatus = "Expired"

                            Await client.Child(arr(5)).Child(arr(6)).PutAsync(userLicOnline)

                        End If

                        ' A server end date that differs from the file's means the term was
                        ' changed remotely, so the file is rewritten with the server values.
                        If itemsLic.ElementAt(0).Object.TimeEnd <> arr(4) Then

                            updateLicenseFile(arr(5), arr(6), userLicOnline)

                            ' Keeps arr in step with the new end date for the rest of this check.
                            arr(4) = itemsLic.ElementAt(0).Object.TimeEnd

                        End If

                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        ' Exceptions inside the Try are swallowed, so the caller may receive a partly filled
        ' license.
        Return userLicOnline

    End Function

    ''' <summary>
    ''' Removes any existing license file before contacting the server, so a failed registration
    ''' leaves no file and check then returns False.
    ''' </summary>
    Public Shared Async Function register(producto As String, pedido As String, serie As String) As Task

        Try
            If producto = pruductLic Then

                If File.Exists(FILE_NAME) Then
                    File.Delete(FILE_NAME)
                End If

                Await regisClient(producto, pedido, serie)

            Else
                MsgBox("The product ID is incorrect.", vbOKOnly, "GALDETOR - " & appName)
            End If

        Catch ex As Exception
            ' Every exception, including network, time-service and file errors, ends in this one
            ' combined message.
            MsgBox("Registration error:   - The data entered is incorrect." & vbNewLine &
                   "  - There is no internet access. " & vbNewLine &
                   "  - The account is registered on another device. ", vbOKOnly, "GALDETOR - " & appName)


        End Try

    End Function

    ''' <summary>
    ''' Finds the record for the order number, verifies the serial, then handles three cases: never
    ''' activated, released with a term already running, or already bound to this machine.
    ''' </summary>
    Private Shared Async Function regisClient(producto As String, pedido As String, serie As String) As Task

        Dim client = New FirebaseClient(fireBaseURL, New FirebaseOptions() With {
   .AuthTokenAsyncFactory = Function() Task.FromResult(fireBaseAuth)
    })

        Dim UTCdddr As DateTime

        ' Same first-key-at-or-after query as in online; the exact key comparison below turns it
        ' into a lookup.
        Dim itemsLic = Await client.Child(producto).OrderByKey().StartAt(pedido).LimitToFirst(1).OnceAsync(Of license)

        If itemsLic.Count <> 0 Then

            If itemsLic.ElementAt(0).Key = pedido Then

                ' Network time is fetched before the serial is checked, so the time service must
                ' be reachable even when the serial is wrong.
                UTCdddr = TimeInternetNow()

                If itemsLic.ElementAt(0).Object.Uuid = serie Then

                    ' All three fields set to the "%empty%" marker mean the license was never
                    ' activated: the term starts now and ends 365 days later, for example a start
                    ' at 08:00 gives an end at 08:00 on the same clock time a year on.
                    If itemsLic.ElementAt(0).Object.DeviceID = "%empty%" And itemsLic.ElementAt(0).Object.DeviceName = "%empty%" And itemsLic.ElementAt(0).Object.TimeEnd = "%empty%" Then
                        '  FIRST TIME UPDATE


                        Dim userLic As New license

                        userLic.FullName = itemsLic.ElementAt(0).Object.FullName
                        userLic.email = itemsLic.ElementAt(0).Object.email
                        userLic.DeviceName = System.Net.Dns.GetHostName()
                        userLic.DeviceID = license.getHardware()
                        userLic.Uuid = itemsLic.ElementAt(0).Object.Uuid
                        userLic.LicType = itemsLic.ElementAt(0).Object.LicType
                        userLic.LicStatus = itemsLic.ElementAt(0).Object.LicStatus
                        userLic.TimeStart = UTCdddr.ToString("yyyy-MM-dd HH:mm:ss")

                        Dim UTCdddrE As DateTime = UTCdddr.AddDays(365)
                        userLic.TimeEnd = UTCdddrE.ToString("yyyy-MM-dd HH:mm:ss")
                        userLic.TimeCheck = UTCdddr.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The server record is claimed for this machine before the local file is
                        ' written, so a failure after this line leaves the server bound and no
                        ' local file.
                        Await client.Child(producto).Child(pedido).PutAsync(userLic)

                        updateLicenseFile(producto, pedido, userLic)


                        MsgBox("Registration success", vbOKOnly, "GALDETOR - " & appName)

                    ElseIf itemsLic.ElementAt(0).Object.DeviceID = "%empty%" And itemsLic.ElementAt(0).Object.DeviceName = "%empty%" And itemsLic.ElementAt(0).Object.TimeEnd <> "%empty%" Then

                        Dim userLic As New license

                        userLic.FullName = itemsLic.ElementAt(0).Object.FullName
                        userLic.email = itemsLic.ElementAt(0).Object.email
                        userLic.DeviceName = System.Net.Dns.GetHostName()
                        userLic.DeviceID = license.getHardware()
                        userLic.Uuid = itemsLic.ElementAt(0).Object.Uuid
                        userLic.LicType = itemsLic.ElementAt(0).Object.LicType
                        userLic.LicStatus = itemsLic.ElementAt(0).Object.LicStatus
                        userLic.TimeStart = itemsLic.ElementAt(0).Object.TimeStart
                        userLic.TimeEnd = itemsLic.ElementAt(0).Object.TimeEnd
                        ' The check time is set to the start time, not to the network time fetched
                        ' above.
                        userLic.TimeCheck = itemsLic.ElementAt(0).Object.TimeStart
                        Await client.Child(producto).Child(pedido).PutAsync(userLic)

                        updateLicenseFile(producto, pedido, userLic)

                        MsgBox("Registration success ", vbOKOnly, "GALDETOR - " & appName)

                    ElseIf itemsLic.ElementAt(0).Object.DeviceID = license.getHardware() Then

                        updateLicenseFile(producto, pedido, itemsLic.ElementAt(0).Object)

                        MsgBox("Registration success ", vbOKOnly, "GALDETOR - " & appName)

                    Else
                        MsgBox("The license is activated on another device. " & vbNewLine & vbNewLine & "Get a license for your device at" & vbNewLine & vbNewLine & "license-store.example", vbOKOnly, "GALDETOR - " & appName)

                    End If
                Else
                    MsgBox("Incorrect serial number.", vbOKOnly, "GALDETOR - " & appName)
                End If
            Else
                MsgBox("Incorrect order number.", vbOKOnly, "GALDETOR - " & appName)
            End If

        Else
            MsgBox("Incorrect product number.", vbOKOnly, "GALDETOR - " & appName)
        End If

    End Function

End Class
