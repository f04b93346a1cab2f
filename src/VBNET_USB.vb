Imports Microsoft.Win32

Module VBNET_USB
   Public Structure PacketStructure
      Dim Recipient As Byte
      Dim DeviceModel As Byte
      Dim MajorCmd As Byte
      Dim MinorCmd As Byte
      Dim DataLSB As Byte
      Dim DataMSB As Byte
      Dim Length As Integer
   End Structure

   Public Structure RetPacketStructure
      Dim B0 As Byte
      Dim B1 As Byte
      Dim B2 As Byte
      Dim B3 As Byte
      Dim B4 As Byte
      Dim B5 As Byte
      Dim B6 As Byte
      Dim B7 As Byte
   End Structure

   Const HKEY_LOCAL_MACHINE = &H80000002
   Const GENERIC_READ = &H80000000
   Const GENERIC_WRITE = &H40000000
   Const FILE_SHARE_WRITE = &H2
   Const FILE_SHARE_READ = &H1
   Const OPEN_EXISTING = 3
   Const CTL_CODE_SEND_PACKET = &H222028
   Public DeviceName As String
   Public hDevice As Integer

   Public Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" _
         (ByVal hKey As Integer, _
          ByVal lpSubKey As String, _
          ByVal ulOptions As Integer, _
          ByVal samDesired As Integer, _
          ByRef phkResult As Integer) As Integer
   Public Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" _
         (ByVal hKey As Integer, _
          ByVal lpValueName As String, _
          ByVal lpReserved As Integer, _
          ByRef lpType As Integer, _
          ByVal szData As String, _
          ByRef lpcbData As Integer) As Integer
   Public Declare Function RegCloseKey Lib "advapi32" _
         (ByVal hKey As Integer) As Integer

   Public Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" _
         (ByVal lpFileName As String, _
          ByVal dwDesiredAccess As Integer, _
          ByVal dwShareMode As Integer, _
          ByVal lpSecurityAttributes As Integer, _
          ByVal dwCreationDisposition As Integer, _
          ByVal dwFlagsAndAttributes As Integer, _
          ByVal hTemplateFile As Integer) As Integer
   Public Declare Function CloseHandle Lib "kernel32" _
         (ByVal hObject As Integer) As Boolean
   Public Declare Function DeviceIoControl Lib "kernel32" _
          (ByVal hDevice As Integer, _
           ByVal dwIocontrolCode As Integer, _
           ByRef lpBuffer As PacketStructure, _
           ByVal nInBufferSize As Integer, _
           ByRef lpOutBuffer As RetPacketStructure, _
           ByVal nOutBufferSize As Integer, _
           ByRef lpBytesReturned As Integer, _
           ByVal lpOverLapped As Integer) As Boolean

   Public Function OpenDevice() As Boolean
      'Use Registry Values to store DeviceName
      On Error GoTo OpenDeviceErr
      Const NullString = ""
      ' If the key is absent, Device is Nothing and GetValue raises an error, which is caught at
      ' OpenDeviceErr.
      Dim Device As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\Norraren\USBIODS\Parameters\", False)
      DeviceName = Device.GetValue("DeviceName")
      Device.Close()
      ' GetValue gives Nothing when the value is absent, and VB compares Nothing as equal to an
      ' empty string, so a missing value also lands here.
      If DeviceName = NullString Then
         MsgBox("Unable to open device, check connection and power.")
         ' DeviceName holds this text instead of a path after a failed open.
         DeviceName = "Device Not Found!"
         Return False
      End If

      'Open the Device Driver
      hDevice = CreateFile(DeviceName, (GENERIC_READ Or GENERIC_WRITE), FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, 0, 0)
      ' A failed CreateFile returns -1, and zero is not a usable handle either, so both count as
      ' failure.
      If hDevice <= 0 Then
         MsgBox("Unable to open device, check connection and power")
         DeviceName = "Device Not Found!"
         Return False
      End If

      Return True

OpenDeviceErr:
      ' Execution falls through to End Function, so any runtime error makes OpenDevice return
      ' False.
      MsgBox("OpenDevice() ERROR #" & Str(Err.Number) & " : ")
   End Function

   Public Function CloseDevice() As Boolean
      On Error GoTo CloseDeviceErr
      Dim CloseStatus As Boolean

      CloseStatus = CloseHandle(hDevice)
      ' Zeroing the handle makes SendPacket reject calls until OpenDevice succeeds again.
      hDevice = 0
      If CloseStatus = False Then
         MsgBox("Error closing file")
      End If
      Return CloseStatus

CloseDeviceErr:
      MsgBox("CloseDevice() ERROR #" & Str(Err.Number) & " : ")
      ' CloseStatus is still False if CloseHandle raised an error.
      Return CloseStatus
   End Function

   Public Function SendPacket(ByRef TxPacket As PacketStructure) As RetPacketStructure
      Dim BytesReturned As Integer
      Dim RetPacket As RetPacketStructure
      Dim SendPacket_Result As Boolean
      Dim FailedRetPacket As RetPacketStructure

      On Error GoTo SendPacketError

      'Check The Device is Open
      If hDevice <= 0 Then
         MsgBox("SendPacket() Handle invalid!")
         ' FailedRetPacket is never assigned, so every failure path returns eight zero bytes.
         Return FailedRetPacket
      End If

      ' TxPacket is passed ByRef, so these fixed header values also overwrite the caller's
      ' Recipient and DeviceModel.
      TxPacket.Recipient = &H8
      TxPacket.DeviceModel = &H12

      ' The input size grows with TxPacket.Length, so Length must match the payload the caller
      ' means to send. The output size is fixed at 8, one byte for each field of
      ' RetPacketStructure.
      SendPacket_Result = DeviceIoControl(hDevice, _
                                          CTL_CODE_SEND_PACKET, _
                                          TxPacket, _
                                          8 + TxPacket.Length, _
                                          RetPacket, _
                                          8, _
                                          BytesReturned, _
                                          0)

      If SendPacket_Result = False Then
         MsgBox("SendPacket() DeviceIoControl Failed. Timer Disabled")
         Return FailedRetPacket
      Else
         Return RetPacket
      End If
SendPacketError:
      MsgBox("SendPacket() ERROR #" & Str(Err.Number) & " : Timer Disabled")
      Return FailedRetPacket
   End Function

   'GetRegValue
   '
   'Returns the value of a string entry under the specified windows key.
   '
   'hKey constants:

   'HKEY_CLASSES_ROOT = &H80000000
   'HKEY_CURRENT_USER = &H80000001
   'HKEY_LOCAL_MACHINE = &H80000002
   'HKEY_USERS = &H80000003
   'HKEY_PERFORMANCE_DATA = &H80000004
   'HKEY_CURRENT_CONFIG = &H80000005
   'HKEY_DYN_DATA = &H80000006
   '
   'To for example get the Label for drive C:, pass in&H80000002 as the key, "System\Disk\C:" as the lpszSubKey, and "VolLabel" as the szKey
   'To get some values, you will need write authority in the registry...
   Public Function GetRegValue(ByVal hKey As Integer, ByVal lpszSubKey As String, ByVal szKey As String, ByVal szDefault As String) As String

      On Error GoTo ReadRegError
      Dim szBuffer As String
      Dim lBuffer As Integer
      Dim lDataType As Integer
      Dim hSubKey As Integer
      Dim lResult As Integer

      'preallocate a buffer for the return value of a fixed length...
      szBuffer = Space(255)

      'and this tells the Reg function how long the buffer is...
      lBuffer = Len(szBuffer)

      'first we have to open the registry key...
      RegOpenKeyEx(hKey, lpszSubKey, 0, 1, hSubKey)

      'then we can query for the the value we want...
      lResult = RegQueryValueEx(hSubKey, szKey, 0, lDataType, szBuffer, lBuffer)

      'make sure you close the key (whether successful or not) when
      'you are done since these keys consume scarce operating system
      'resources...
      RegCloseKey(hSubKey)

      'now just examine the lResult value returned. If the registry
      'entry was found a 0 is returned...
      If lResult = 0 Then
         'return the value, the length in lBuffer less its terminator...
         GetRegValue = Left(szBuffer, lBuffer - 1)
      Else
         'otherwise there was a problem (most likely the requested key name
         'wasn ot found, so just return the default...
         GetRegValue = szDefault
      End If
      Exit Function

ReadRegError:
      MsgBox("GetRegValue() ERROR #" & Str(Err.Number) & " : " & vbCr & "Please exit and try again.")
      ' Any runtime error gives the caller szDefault, as a failed query does.
      GetRegValue = szDefault
   End Function

End Module
