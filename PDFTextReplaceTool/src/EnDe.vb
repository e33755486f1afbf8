' Derives a machine-bound serial and checks a stored key against it. GSI mixes file and drive
' details into a digit string and shortens it with CompressCode, and AppCompGSI stores two such
' serials. CheckMe needs AppSerialNumber to be set first. It turns that serial into the expected
' key through fromTextToArray, criptArray and CompressCode, then compares the result with the key
' kept in the current user's registry. Only a match sets cpass, which gates the UserName getter.
' MyCript and MyDeCript are a separate reversible pair that hex-encodes strings under a password.
Imports System.Math
Imports VelneLia

Module EnDe


#Region "Registration"

    Public Class AppValidatorClass
        Public imp341 As Integer 'convert
        Public cpass As Boolean = False
        Public LicenseKey As String
        Public AppSerialNumber As String
        Public CompSerialNumber As String
        Private AppSettingsFile As String
        Public j3h3g4fd5h As Integer

        Public Sub New()
            cpass = False
        End Sub

        ''' <summary>
        ''' Reads return an empty string until CheckMe has set cpass, while writes go to the
        ''' registry in either case.
        ''' </summary>
        Public Property UserName()
            Get
                If Not cpass Then
                    Return ""
                Else
                Return GetRegValue("UserName")
                End If
            End Get
            Set(ByVal ValText)
                SetRegValue("UserName", ValText)
            End Set
        End Property

        ''' <summary>
        ''' Each read goes back to the registry and refreshes LicenseKey, and a missing value yields
        ''' Nothing.
        ''' </summary>
        Public Property AppLicenseKey()
            Get
                LicenseKey = GetRegValue("AppLicenseKey")
                Return LicenseKey
            End Get
            Set(ByVal ValText)
                LicenseKey = ValText
                SetRegValue("AppLicenseKey", ValText)
            End Set
        End Property


        ''' <summary>
        ''' Must run before CheckMe, which reads AppSerialNumber.
        ''' </summary>
        Public Sub AppCompGSI()
            AppSerialNumber = GSI(4)
            CompSerialNumber = GSI(5)
        End Sub


        ''' <summary>
        ''' Checks only the shape: 14 characters with hyphens at positions 5 and 10, as in
        ''' "1234-5678-9012". The other characters are not checked.
        ''' </summary>
        Public Function isLicenseKey(ByVal lk As String) As Boolean
            If lk.Length <> 14 Then Return False
            If Mid(lk, 5, 1) <> "-" Then Return False
            If Mid(lk, 10, 1) <> "-" Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Folds a digit string down to Length characters. At position Nr it adds the digit found
        ''' Nx places further on (wrapping round), keeps the sum within 1 to 9 by subtracting 9,
        ''' writes it at Nr and then deletes the character at that other position. Example: "1234"
        ''' folded to 2 first writes 3 at position 1 and removes position 2, giving "334". It then
        ''' writes 6 at position 2 and removes that position, giving "34".
        ''' </summary>
        Public Function CompressCode(ByVal a As String, ByVal Length As Integer) As String
            Dim Txt As String
            Dim Lng As Integer
            Dim Nr As Integer
            Dim Nx As Integer
            Dim Ny As Integer
            Txt = a
            Lng = Len(Txt)
            ' Do...Loop Until runs at least once, so input that is already no longer than Length
            ' still loses one character. Every character must be a digit, or Convert.ToInt32
            ' throws.
            Do
                Nr = Nr + 1
                If Nr > Lng Then Nr = 1
                Nx = Convert.ToInt32(Mid$(Txt, Nr, 1))
                Ny = Nr + Nx
                Do While Ny > Lng
                    Ny = Ny - Lng
                Loop
                Nx = Nx + Convert.ToInt32(Mid$(Txt, Ny, 1))
                If Nx > 9 Then Nx = Nx - 9
                Mid$(Txt, Nr, 1) = Trim$(Str(Nx))
                Txt = Left$(Txt, Ny - 1) + Right$(Txt, Lng - Ny)
                Lng = Lng - 1
            Loop Until Lng <= Length
            Return Txt
        End Function

        ''' <summary>
        ''' Copies the digits of a into cArr, starting at index 1, and returns how many there were.
        ''' Hyphens are skipped, and any other character ends the function with -1. cArr must have
        ''' room for every digit.
        ''' </summary>
        Public Function fromTextToArray(ByVal a As String, ByVal cArr() As Integer) As Integer
            Dim Length As Integer
            Dim Ct As Integer
            Dim Nr As Integer

            Length = 0
            fromTextToArray = -1
            For Ct = 1 To Len(a)
                Nr = Asc(Mid$(a, Ct, 1))
                If Nr > 47 And Nr < 58 Then
                    Length = Length + 1
                    cArr(Length) = Nr - 48
                Else
                    If Nr <> 45 Then GoTo 1
                End If
            Next Ct
            fromTextToArray = Length
1:
        End Function

        ''' <summary>
        ''' Adds arr2 to arr1 element by element from index 1, cycling through the first max2
        ''' entries of arr2, and wraps sums above MaxValue: with MaxValue 9, 7 + 5 = 12 becomes 2.
        ''' </summary>
        Public Sub criptArray(ByVal arr1() As Integer, ByVal max1 As Integer, ByVal arr2() As Integer, ByVal max2 As Integer, ByVal arr3() As Integer, ByVal MaxValue As Integer)
            Dim Nr As Integer
            Dim Ct As Integer

            Nr = 0
            For Ct = 1 To max1
                Nr = Nr + 1
                If Nr > max2 Then Nr = 1
                arr3(Ct) = arr1(Ct) + arr2(Nr)
                If arr3(Ct) > MaxValue Then arr3(Ct) = arr3(Ct) - MaxValue - 1
            Next Ct
        End Sub

        ''' <summary>
        ''' Undoes criptArray with the same key: 2 - 5 = -3 becomes 9 + 1 - 3 = 7.
        ''' </summary>
        Public Sub decriptArray(ByVal arr1() As Integer, ByVal max1 As Integer, ByVal arr2() As Integer, ByVal max2 As Integer, ByVal arr3() As Integer, ByVal MaxValue As Integer)
            Dim Nr As Integer
            Dim Ct As Integer

            Nr = 0
            For Ct = 1 To max1
                Nr = Nr + 1
                If Nr > max2 Then Nr = 1
                arr3(Ct) = arr1(Ct) - arr2(Nr)
                If arr3(Ct) < 0 Then arr3(Ct) = MaxValue + 1 + arr3(Ct)
            Next Ct
        End Sub

        ''' <summary>
        ''' Swaps each position i with position i plus its character code, wrapped into the range 1
        ''' to length, working on the string as already changed, so the length never changes.
        ''' Example "ABC": i=1 swaps with 3, giving "CBA"; i=2 swaps with itself; i=3 ('A') swaps
        ''' with 2, giving "CAB".
        ''' </summary>
        Private Function MixString(ByVal Source As String) As String
            Dim Result As String
            Dim i As Integer
            Dim l As Integer
            Dim Ch As String
            Dim n As Integer
            Dim t As Integer

            Result = Source

            l = Len(Result)
            For i = 1 To l
                Ch = Mid(Result, i, 1)
                n = Asc(Ch)
                t = i + n
                Do While t > l
                    t = t - l
                Loop
                Mid(Result, i, 1) = Mid(Result, t, 1)
                Mid(Result, t, 1) = Ch
            Next i
            Return Result
        End Function

        Public Function GetDriveSerialNumber(ByVal DriveLetter As String) As String
            Dim myHDDInfo As New HDDInfo
            Return myHDDInfo.GetHDDSerialNumber(DriveLetter)
        End Function

        ''' <summary>
        ''' Builds a digit serial from the VelneLia.dll time, size and path and the serial of the
        ''' drive it sits on. Flag 4 gives 991 plus 13 digits (16), and flag 5 gives 991 plus 17
        ''' (20).
        ''' </summary>
        Public Function GSI(ByVal flag As Integer) As String
            Dim i As Integer
            Dim Nr As Integer
            Dim a As String
            Dim tx As String


            Dim Dta() As String
            Dim MiscEnDe As New VelneLia.EnDe
            Dim dllfolder As String
            Dim myHDDInfo As HDDInfo

            ' Six slots are made but only 0 to 3 are filled. The loop adds Nothing for the rest,
            ' which contributes no text, so flags 4 and 5 combine the same data and differ only in
            ' output length.
            Array.Resize(Dta, 6)

            dllfolder = My.Application.Info.DirectoryPath & "\VelneLia.dll"


            Dta(0) = FileDateTime(dllfolder).ToString
            Dta(1) = FileLen(dllfolder).ToString
            Dta(2) = (dllfolder)
            myHDDInfo = New HDDInfo
            ' Dta(2)(0) is the first character of the DLL path, the drive letter passed to the
            ' serial lookup.
            Dta(3) = myHDDInfo.GetHDDSerialNumber(Dta(2)(0))
            a = ""
            For i = 0 To flag
                a = a + Dta(i)
            Next i


            ' MixString keeps the length, so LenA still covers the whole mixed string.
            Dim LenA As Integer = Len(a)

            a = MixString(a)

            tx = ""
            ' Each character becomes its decimal code, so "CAB" gives "676566" and CompressCode
            ' receives only digits.
            For i = 1 To LenA
                Nr = Asc(Mid$(a, i, 1))
                tx = tx + Trim$(Str(Nr))
            Next i

            Dim res As String

            res = "991" + CompressCode(tx, 13 + (flag - 4) * 4)

            Return res

        End Function

        ''' <summary>
        ''' Registry.GetValue returns the Nothing default when the value is missing, so callers can
        ''' get Nothing rather than an empty string.
        ''' </summary>
        Private Function GetRegValue(ByVal vName As String) As String
            Dim myValue As String
            Dim myKey As String
            myValue = ""
            myKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElnoTec\", vName, Nothing)
            GetRegValue = myKey
        End Function

        Private Sub SetRegValue(ByVal vName As String, ByVal Value As String)
            ' The subkey is created with read/write access before the value is written.
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\ElnoTec", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElnoTec", vName, Value)
        End Sub

        ''' <summary>
        ''' Format with "##" does not pad, so months and days below 10 give one digit and the
        ''' result's length varies.
        ''' </summary>
        Public Function UnixDate(ByVal Dt As DateTime) As String
            UnixDate = Format(Dt.Year, "####") & Format(Dt.Month, "##") & Format(Dt.Day, "##")
        End Function

        ''' <summary>
        ''' Compares the key derived from AppSerialNumber with the stored key. A match sets cpass to
        ''' True and a mismatch sets it to False, and the two other fields are set in both cases.
        ''' </summary>
        Public Sub CheckMe()
            If MakeLicenseKey(AppSerialNumber) = AppLicenseKey Then 'check users license key
                cpass = True
                imp341 = -10
                j3h3g4fd5h = -1
            Else
                cpass = False
                j3h3g4fd5h = 5
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing when the serial yields fewer than 12 digits. This includes a serial
        ''' holding any character other than a digit or hyphen, because fromTextToArray then returns
        ''' -1 and no digit is produced.
        ''' </summary>
        Private Function MakeLicenseKey(ByVal SerialNumber As String) As String
            Dim cArr(20) As Integer
            Dim cKey(20) As Integer
            Dim cArr2(20) As Integer
            Dim LengthCB As Integer
            Dim res As String
            Dim Nr As Integer
            Dim Ct As Integer

            ' Key digits (placeholder values)
            cKey(1) = 0
            cKey(2) = 0
            cKey(3) = 0
            cKey(4) = 0
            LengthCB = 4
            Const ValMax As Integer = 9

            Nr = fromTextToArray(SerialNumber, cArr)
            ' With max2 = 1, only cKey(1) is applied, added to every digit modulo 10 because
            ' ValMax is 9.
            criptArray(cArr, Nr, cKey, 1, cArr2, ValMax)


            res = ""
            For Ct = 1 To Nr
                res = res + Trim$(Str(cArr2(Ct)))
            Next Ct

            If Len(res) < 12 Then Return Nothing
            ' This 12-digit result is what AppLicenseKeyAsString splits into three groups of four.
            res = CompressCode(res, 12)

            Return res
        End Function

        Public Function AppLicenseKeyAsString() As String
            AppLicenseKeyAsString = CStr(AppLicenseKey)
            ' Groups the stored key as 4-4-4 with hyphens, the same 14-character shape that
            ' isLicenseKey accepts.
            AppLicenseKeyAsString = Mid(AppLicenseKeyAsString, 1, 4) _
               & "-" & Mid(AppLicenseKeyAsString, 5, 4) _
               & "-" & Mid(AppLicenseKeyAsString, 9, 4)
        End Function

        Public Function AppSerialNumberAsString() As String
            AppSerialNumberAsString = Me.AppSerialNumber
            ' A 16-digit serial, as GSI(4) produces, fills all four groups.
            AppSerialNumberAsString = Mid(AppSerialNumberAsString, 1, 4) _
               & "-" & Mid(AppSerialNumberAsString, 5, 4) _
               & "-" & Mid(AppSerialNumberAsString, 9, 4) _
               & "-" & Mid(AppSerialNumberAsString, 13, 4)
        End Function

        Public Function CompSerialNumberAsString() As String
            CompSerialNumberAsString = Me.AppSerialNumber
            ' Five groups of four cover a 20-digit value, and Mid returns an empty string for any
            ' group past the end of the text.
            CompSerialNumberAsString = Mid(CompSerialNumberAsString, 1, 4) _
               & "-" & Mid(CompSerialNumberAsString, 5, 4) _
               & "-" & Mid(CompSerialNumberAsString, 9, 4) _
               & "-" & Mid(CompSerialNumberAsString, 13, 4) _
               & "-" & Mid(CompSerialNumberAsString, 17, 4)
        End Function

        ''' <summary>
        ''' Adds the password's character codes cyclically to Content's codes, wraps sums above 255
        ''' by subtracting 256 and writes each result as two hex digits. For example, "A" (65) under
        ''' password "B" (66) gives 131, written "83". Empty Content returns Nothing.
        ''' </summary>
        Public Function MyCript(ByVal Content As String, ByVal Pass As String) As String
            Dim I, U, N, Temp As Integer
            Dim TempString As Integer
            Dim Dim_Array As Integer()
            U = Content.Length
            MyCript = Nothing
            N = Pass.Length
            ReDim Dim_Array(1000)
            ' With an empty password, Dim_Array(0) stays 0, so each code is hex-encoded unchanged.
            For I = 0 To N - 1
                Dim_Array(I) = Asc(Mid$(Pass, I + 1, 1))
            Next
            Temp = 0
            For I = 0 To U - 1
                TempString = Asc(Mid$(Content, I + 1, 1)) + Dim_Array(Temp)
                If TempString > 255 Then
                    TempString = TempString - 255 - 1
                End If
                If TempString <= 15 Then
                    MyCript = MyCript + "0" + Hex(TempString)
                Else
                    MyCript = MyCript + Hex(TempString)
                End If
                Temp = Temp + 1
                If Temp >= N Then Temp = 0
            Next
            Return MyCript
        End Function

        Public Function MyDeCript(ByVal Content As String, ByVal Pass As String) As String
            Dim I, N, L, Temp As Integer
            Dim TempString As Integer
            Dim Dim_Array As Integer()
            N = Pass.Length
            L = Content.Length
            MyDeCript = Nothing
            ReDim Dim_Array(1000)
            For I = 0 To N - 1
                Dim_Array(I) = Asc(Mid$(Pass, I + 1, 1))
            Next
            Temp = 0
            ' Reads two hex digits per character, subtracts the same cyclic password code and adds
            ' 256 to negative results. So "83" with password "B" gives 131 - 66 = 65, which is
            ' "A". A trailing odd hex digit is ignored.
            For I = 0 To L \ 2 - 1
                TempString = CInt("&h" & Mid$(Content, I * 2 + 1, 2)) - Dim_Array(Temp)
                Temp = Temp + 1
                If Temp >= N Then Temp = 0
                If TempString < 0 Then TempString = TempString + 256
                MyDeCript = MyDeCript + ChrW(TempString)
            Next
            Return MyDeCript
        End Function
    End Class

#End Region

End Module
