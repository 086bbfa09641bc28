' Registers a COM add-in (ProgID _DraleZa5.Connect and its CLSID) so that PowerPoint loads it, and
' checks whether that registration already points at a shim dll beside this executable. RegisterTP
' writes the keys under HKLM when the user is an administrator and under HKCU otherwise. isPPTx64
' chooses between the x64 and x86 shim and between the 64-bit registry view and the default view.
' It depends on PPTPath, which reads PowerPoint's install path from the registry on every access.
' The 64-bit view is reached through P/Invoke helpers that open raw registry handles and wrap them
' back into RegistryKey objects by reflection over framework internals.
Imports System.Security.Permissions
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO

Public Class RegisterAddIn

	''' <summary>
	''' Folder of the running executable. Every shim path written or compared in this class is built
	''' from it.
	''' </summary>
	Dim sAppPath As String = My.Application.Info.DirectoryPath
	''' <summary>
	''' Per-user roaming application data folder plus "\TTRepository". AddAlwaysLoadedSetting
	''' creates it and writes its settings file there.
	''' </summary>
	Dim sRepositoryPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository"
	Const SCS_32BIT_BINARY As Long = 0
	''' <summary>
	''' isPPTx64 compares the type reported by GetBinaryType against this value.
	''' </summary>
	Const SCS_64BIT_BINARY As Long = 6
	'--------------helper methods and objects---------

	Private Enum RegistryRights
		''' <summary>
		''' Access masks passed as samDesired to RegOpenKeyEx and RegCreateKeyEx. They are ORed with
		''' a RegWow64Options flag, so they must not share bits with it: 131097 Or &amp;H100 gives
		''' 131353.
		''' </summary>
		ReadKey = 131097
		WriteKey = 131078
	End Enum

	''' <summary>
	''' Flags ORed into the access mask to pick a registry view. None leaves the view the running
	''' process gets by default.
	''' </summary>
	Public Enum RegWow64Options
		None = 0
		KEY_WOW64_64KEY = &H100
		KEY_WOW64_32KEY = &H200
	End Enum

	''' <summary>
	''' Passed ByRef to RegCreateKeyEx still zero-initialised, so nLength is 0 and
	''' lpSecurityDescriptor is IntPtr.Zero.
	''' </summary>
	Private Structure SECURITY_ATTRIBUTES
		Public nLength As Integer
		Public lpSecurityDescriptor As IntPtr
		Public bInheritHandle As Integer
	End Structure

	''' <summary>
	''' Callers ignore the return value and read only lpBinaryType, which stays zero if the call
	''' fails.
	''' </summary>
	Private Declare Ansi Function GetBinaryType Lib "kernel32" Alias "GetBinaryTypeA" (ByVal lpApplicationName As String, ByRef lpBinaryType As IntPtr) As Long

	Private Declare Auto Function RegOpenKeyEx Lib "advapi32.dll" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

	Private Declare Auto Function RegCreateKeyEx Lib "advapi32.dll" (ByVal hKey As IntPtr, ByVal lpSubKey As String, _
	  ByVal iReserved As Integer, ByVal lpClass As String, ByVal ulOptions As Integer, _
	  ByVal samDesired As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, _
	  ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer

	''' <summary>
	''' Used only through DeleteSubKeyTree. Its return code is discarded there, so a failed delete
	''' is silent.
	''' </summary>
	Private Declare Auto Function RegDeleteTree Lib "advapi32.dll" (ByVal hKey As IntPtr, Optional ByVal lpSubKey As String = "") As Integer

	''' <summary>
	''' Reads the private "hkey" SafeHandle field of RegistryKey by reflection and returns its raw
	''' handle without adding a reference. The handle is only valid while the RegistryKey stays
	''' open. If the field does not exist in the running framework, GetField returns Nothing and the
	''' next line throws.
	''' </summary>
	Private Function GetRegistryKeyHandle(ByVal RegisteryKey As RegistryKey) As IntPtr

		Dim regEntity As Type = Type.GetType("Microsoft.Win32.RegistryKey")
		Dim hkey As FieldInfo = regEntity.GetField("hkey", BindingFlags.NonPublic Or BindingFlags.Instance)
		Dim routingHandle As Runtime.InteropServices.SafeHandle = DirectCast(hkey.GetValue(RegisteryKey), Runtime.InteropServices.SafeHandle)
		Return routingHandle.DangerousGetHandle

	End Function


	''' <summary>
	''' Deletes the values and subkeys under the already-open key oReg through its raw handle.
	''' Callers close oReg afterwards themselves.
	''' </summary>
	Public Sub DeleteSubKeyTree(ByVal oReg As RegistryKey)
		Dim hKey As IntPtr = GetRegistryKeyHandle(oReg)
		RegDeleteTree(hKey)
	End Sub

	''' <summary>
	''' Opens SubKeyName under ParentKey in the view given by Options. This is how code here reaches
	''' the 64-bit view, which the managed OpenSubKey calls elsewhere do not select. A missing key
	''' makes RegOpenKeyEx return non-zero, so this throws rather than returning Nothing. Callers
	''' that only probe wrap it in Try.
	''' </summary>
	Public Function OpenSubKey(ByVal ParentKey As RegistryKey, ByVal SubKeyName As String, ByVal Writeable As Boolean, ByVal Options As RegWow64Options) As RegistryKey
		If ParentKey Is Nothing OrElse GetRegistryKeyHandle(ParentKey).Equals(IntPtr.Zero) Then Throw New Exception("OpenSubKey: Parent key is not open")
		Dim retval As Integer
		' Writeable adds the write mask to the read mask.
		Dim Rights As Integer = RegistryRights.ReadKey
		If (Writeable) Then
			' ReadKey Or WriteKey = 131097 Or 131078 = 131103, so a writable key can still be
			' read.
			Rights = Rights Or RegistryRights.WriteKey
		End If


		Dim hKey As Integer
		' The view flag travels in samDesired. For example, ReadKey with KEY_WOW64_64KEY gives
		' 131353.
		retval = RegOpenKeyEx(GetRegistryKeyHandle(ParentKey), SubKeyName, 0, Rights Or Options, hKey)
		If retval <> 0 Then
			Dim ex As New System.ComponentModel.Win32Exception
			Throw New System.Exception("OpenSubKey: Exception encountered opening key", ex)
		End If
		' ownsHandle True hands the native handle to the returned RegistryKey, so closing that key
		' closes the handle.
		Return PointerToRegistryKey(CType(hKey, IntPtr), Writeable, True)
	End Function

	''' <summary>
	''' Creates SubKeyName, or opens it if it already exists, in the chosen view, through
	''' RegCreateKeyEx. RegisterTP uses it to rebuild the CLSID key in the 64-bit view.
	''' </summary>
	Public Function WriteSubKey(ByVal ParentKey As RegistryKey, ByVal SubKeyName As String, ByVal Writeable As Boolean, ByVal Options As RegWow64Options) As RegistryKey
		Dim Rights As Integer = RegistryRights.ReadKey
		Dim secAttrib As SECURITY_ATTRIBUTES = New SECURITY_ATTRIBUTES
		If ParentKey Is Nothing OrElse GetRegistryKeyHandle(ParentKey).Equals(IntPtr.Zero) Then Throw New Exception("OpenSubKey: Parent key is not open")
		If (Writeable) Then
			' Here the write mask replaces the read mask instead of being ORed with it as in
			' OpenSubKey. The mask is then 131078 plus the view flag.
			Rights = RegistryRights.WriteKey
		End If

		Dim retval As Integer
		Dim hKey As Integer
		Dim lpdwDisposition As Long
		' lpdwDisposition receives whether the key was created or opened. It is not read
		' afterwards.
		retval = RegCreateKeyEx(GetRegistryKeyHandle(ParentKey), SubKeyName, 0, "", 0, Rights Or Options, secAttrib, hKey, lpdwDisposition)
		If retval <> 0 Then
			Dim ex As New System.ComponentModel.Win32Exception
			Throw New System.Exception("WriteSubKey: Exception encountered writing key", ex)
		End If
		' Same wrapping as in OpenSubKey: the returned key owns the handle and must be closed by
		' the caller.
		Return PointerToRegistryKey(CType(hKey, IntPtr), Writeable, True)
	End Function

	''' <summary>
	''' Builds a managed RegistryKey around a raw handle by calling non-public constructors through
	''' reflection. It relies on the internal SafeRegistryHandle(IntPtr, Boolean) and
	''' RegistryKey(SafeRegistryHandle, Boolean) constructors being present in the running
	''' framework.
	''' </summary>
	Private Function PointerToRegistryKey(ByVal hKey As IntPtr, ByVal writable As Boolean, ByVal ownsHandle As Boolean) As RegistryKey
		' Create a new Registry key using the private constructor using the hKey pointer.

		Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

		Dim patternFlags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance

		' SafeRegistryHandle is found through the assembly that holds
		' SafeHandleZeroOrMinusOneIsInvalid, so the lookup does not depend on how the type is
		' exposed.
		Dim safeRegistryHandleType As Type = GetType(Microsoft.Win32.SafeHandles.SafeHandleZeroOrMinusOneIsInvalid).Assembly.GetType("Microsoft.Win32.SafeHandles.SafeRegistryHandle")
		Dim paramTypes As Type() = {GetType(IntPtr), GetType(Boolean)}
		Dim safeRegistryCstor As ConstructorInfo = safeRegistryHandleType.GetConstructor(flags, Nothing, paramTypes, Nothing)

		' A non-public constructor is tried first, then a public one with the same parameters. If
		' neither is found, the Invoke below throws, and a caller's Try catches it.
		If (safeRegistryCstor Is Nothing) Then
			Try
				safeRegistryCstor = safeRegistryHandleType.GetConstructor(patternFlags, Nothing, paramTypes, Nothing)
			Catch ex As Exception
				' Catch potential exception caused by a change of the paramters
			End Try
		End If

		' The handle is wrapped once here, so the RegistryKey built below and this SafeHandle
		' share ownership of hKey.
		Dim safeHandle As Object = safeRegistryCstor.Invoke(New Object() {hKey, ownsHandle})

		' Create a new Registry key using the private constructor using the handle
		Dim registryKeyConstructor As ConstructorInfo = GetType(RegistryKey).GetConstructor(flags, Nothing, New Type() {safeRegistryHandleType, GetType(Boolean)}, Nothing)

		' Same non-public-then-public fallback as for the handle constructor.
		If (registryKeyConstructor Is Nothing) Then
			Try
				registryKeyConstructor = GetType(RegistryKey).GetConstructor(patternFlags, Nothing, New Type() {safeRegistryHandleType, GetType(Boolean)}, Nothing)

			Catch ex As Exception
				' Catch potential exception caused by a change of the paramters
			End Try
		End If

		' writable sets whether SetValue and CreateSubKey are allowed on the returned key.
		Return DirectCast(registryKeyConstructor.Invoke(New Object() {safeHandle, writable}), RegistryKey)

	End Function

	''' <summary>
	''' Registers the ProgID _DraleZa5.Connect and its CLSID, with InprocServer32 pointing
	''' at the shim dll in sAppPath. Each key is deleted before it is recreated so no values
	''' from an earlier registration survive. Every exception is swallowed, so callers cannot
	''' tell whether registration succeeded.
	''' </summary>
	Public Sub RegisterTP()

		' Chooses the hive: HKLM for administrators, HKCU otherwise. HKCU\Software\Classes entries
		' are merged into HKEY_CLASSES_ROOT for the current user only.
		Dim bIsAdmin As Boolean

		'check for admin rights, if no admin rights it is not possible to
		'write in HKLM 
		Dim wiCurrent As WindowsIdentity = WindowsIdentity.GetCurrent
		Dim wpCurrent As New WindowsPrincipal(wiCurrent)
		If wpCurrent.IsInRole(WindowsBuiltInRole.Administrator) Then
			bIsAdmin = True
		Else
			bIsAdmin = False
		End If


		'install connect as openconnect because connect must run connected
		'what means directly as shim not via a proxy

		Dim rCLSID As RegistryKey
		Dim rTPConnect As RegistryKey

		' Each branch first writes the ProgID key, then the CLSID key, each in its own Try. A
		' failure in the ProgID part does not stop the CLSID part.
		If bIsAdmin = True Then

			'is administrator, so write (over)into HKLM
			Try

				'delete previous registration
				rCLSID = Registry.LocalMachine.OpenSubKey("Software\Classes\_DraleZa5.Connect")

				' The managed DeleteSubKeyTree throws when the key is missing. Testing for it
				' first keeps a first-time install from jumping to the Catch and skipping the
				' recreation.
				If rCLSID IsNot Nothing Then
					rCLSID.Close()
					Registry.LocalMachine.DeleteSubKeyTree("Software\Classes\_DraleZa5.Connect")
				End If

				'HKEY_CLASSES_ROOT\_DraleZa5.Connect
				'HKEY_CLASSES_ROOT\_DraleZa5.Connect\CLSID
				rTPConnect = Registry.LocalMachine.CreateSubKey("Software\Classes\_DraleZa5.Connect")

				' Under the ProgID, the default value holds a description and the CLSID subkey
				' holds the class id that links the ProgID to the CLSID entry written in the next
				' block.
				If rTPConnect IsNot Nothing Then
					'describes the Class _DraleZa5.Connect
					rTPConnect.SetValue("", "Connect Class", RegistryValueKind.String)

					rCLSID = rTPConnect.CreateSubKey("CLSID")

					If rCLSID IsNot Nothing Then
						rCLSID.SetValue("", "{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", RegistryValueKind.String)
						rCLSID.Close()
					End If
					rTPConnect.Close()
				End If
			Catch ex As System.Exception
			End Try

			' The CLSID entry has to sit in the registry view matching PowerPoint's bitness,
			' because that is where PowerPoint looks up InprocServer32.
			Try
				'HKEY_CLASSES_ROOT\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}
				'in the right registry view
				If isPPTx64 Then
					' When no previous registration exists, OpenSubKey throws. Setting rTPConnect
					' to Nothing lets the code fall through to a fresh WriteSubKey.
					Try
						rTPConnect = OpenSubKey(Microsoft.Win32.Registry.LocalMachine, "Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", True, RegWow64Options.KEY_WOW64_64KEY)
					Catch ex As Exception
						' Only a failed open is caught here. A failure in WriteSubKey below goes
						' to the outer Catch and leaves the CLSID key unwritten.
						rTPConnect = Nothing
					End Try
					If rTPConnect IsNot Nothing Then
						'delete previous registration
						DeleteSubKeyTree(rTPConnect)
						rTPConnect.Close()
						rTPConnect = Nothing
					End If
					' WriteSubKey opens the key if it still exists, so it is used both after
					' deleting the old tree and on a first install.
					rTPConnect = WriteSubKey(Microsoft.Win32.Registry.LocalMachine, "Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", True, RegWow64Options.KEY_WOW64_64KEY)

					If rTPConnect IsNot Nothing Then
						'give the name of the AddIn here _DraleZa5.Connect
						rTPConnect.SetValue("", "_DraleZa5.Connect", RegistryValueKind.String)

						'in InprocServer32 the name of the dll as (Standard)
						'Apartment for ThreadingModel
						rCLSID = rTPConnect.CreateSubKey("InprocServer32")
						If rCLSID IsNot Nothing Then
							' The x64 shim goes with the 64-bit view. The x86 branch below pairs
							' the x86 shim with the default view.
							rCLSID.SetValue("", sAppPath + "\DraleZaShim_x64.dll", RegistryValueKind.String)
							rCLSID.SetValue("ThreadingModel", "Apartment", RegistryValueKind.String)
							rCLSID.Close()
						End If

						'reference to the ProgID
						Dim rProgID As RegistryKey = rTPConnect.CreateSubKey("ProgID")
						' The ProgID subkey points back to the ProgID. Together with the ProgID's
						' CLSID subkey it makes a round trip that IsTPRegistered checks from the
						' ProgID side.
						rProgID.SetValue("", "_DraleZa5.Connect")
						rProgID.Close()
						rTPConnect.Close()
					End If
				Else
					'delete previous registration
					rTPConnect = Registry.LocalMachine.OpenSubKey("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")
					' In this branch the managed API is used, so the key lands in whatever view
					' the running process gets by default.
					If rTPConnect IsNot Nothing Then
						rTPConnect.Close()
						Registry.LocalMachine.DeleteSubKeyTree("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")
					End If
					' CreateSubKey opens the key if the delete above did not remove it, so values
					' are then overwritten rather than duplicated.
					rTPConnect = Registry.LocalMachine.CreateSubKey("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")

					If rTPConnect IsNot Nothing Then
						'give the name of the AddIn here _DraleZa5.Connect
						rTPConnect.SetValue("", "_DraleZa5.Connect", RegistryValueKind.String)

						'in InprocServer32 the name of the dll as (Standard)
						'Apartment for ThreadingModel
						rCLSID = rTPConnect.CreateSubKey("InprocServer32")
						If rCLSID IsNot Nothing Then
							rCLSID.SetValue("", sAppPath + "\DraleZaShim_x86.dll", RegistryValueKind.String)
							rCLSID.SetValue("ThreadingModel", "Apartment", RegistryValueKind.String)
							rCLSID.Close()
						End If

						'reference to the ProgID
						Dim rProgID As RegistryKey = rTPConnect.CreateSubKey("ProgID")
						rProgID.SetValue("", "_DraleZa5.Connect")
						rProgID.Close()
						rTPConnect.Close()
					End If
				End If
			Catch ex As System.Exception
			End Try
		Else
			'no admin, so write into HKCU
			Try

				'delete previous registration
				rCLSID = Registry.CurrentUser.OpenSubKey("Software\Classes\_DraleZa5.Connect")
				' Same delete-then-recreate sequence as the HKLM branch, but limited to the
				' current user's classes.
				If rCLSID IsNot Nothing Then
					rCLSID.Close()
					Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\_DraleZa5.Connect")
				End If
				'HKEY_CLASSES_ROOT\_DraleZa5.Connect
				'HKEY_CLASSES_ROOT\_DraleZa5.Connect\CLSID
				rTPConnect = Registry.CurrentUser.CreateSubKey("Software\Classes\_DraleZa5.Connect")

				If rTPConnect IsNot Nothing Then
					'describes the Class _DraleZa5.Connect
					rTPConnect.SetValue("", "Connect Class", RegistryValueKind.String)

					rCLSID = rTPConnect.CreateSubKey("CLSID")

					If rCLSID IsNot Nothing Then
						rCLSID.SetValue("", "{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", RegistryValueKind.String)
						rCLSID.Close()
					End If
					rTPConnect.Close()
				End If
			Catch ex As System.Exception
			End Try

			Try
				'HKEY_CLASSES_ROOT\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}

				'in the right registry view
				If isPPTx64 Then
					' Same 64-bit-view handling as in the HKLM branch, rooted at HKCU.
					Try
						rTPConnect = OpenSubKey(Microsoft.Win32.Registry.CurrentUser, "Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", True, RegWow64Options.KEY_WOW64_64KEY)
					Catch ex As Exception
						rTPConnect = Nothing
					End Try
					If rTPConnect IsNot Nothing Then
						'delete previous registration
						DeleteSubKeyTree(rTPConnect)
						rTPConnect.Close()
						rTPConnect = Nothing
					End If

					' Any exception from WriteSubKey reaches the outer Catch, so the CLSID entry
					' is silently left out.
					rTPConnect = WriteSubKey(Microsoft.Win32.Registry.CurrentUser, "Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}", True, RegWow64Options.KEY_WOW64_64KEY)

					If rTPConnect IsNot Nothing Then
						'give the name of the AddIn here _DraleZa5.Connect
						rTPConnect.SetValue("", "_DraleZa5.Connect", RegistryValueKind.String)

						'set within InprocServer32 the name of the dll as (Standard)
						'Apartment for ThreadingModel
						rCLSID = rTPConnect.CreateSubKey("InprocServer32")
						If rCLSID IsNot Nothing Then
							' The path is absolute, built from sAppPath. Moving the executable's
							' folder makes the registration stale until this method runs again.
							rCLSID.SetValue("", sAppPath + "\DraleZaShim_x64.dll", RegistryValueKind.String)
							rCLSID.SetValue("ThreadingModel", "Apartment", RegistryValueKind.String)
							rCLSID.Close()
						End If

						'reference to the ProgID
						Dim rProgID As RegistryKey = rTPConnect.CreateSubKey("ProgID")
						rProgID.SetValue("", "_DraleZa5.Connect")
						rProgID.Close()
						rTPConnect.Close()
					End If
				Else
					'delete previous registration
					rTPConnect = Registry.CurrentUser.OpenSubKey("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")
					If rTPConnect IsNot Nothing Then
						rTPConnect.Close()
						Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")
					End If
					rTPConnect = Registry.CurrentUser.CreateSubKey("Software\Classes\CLSID\{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}")

					If rTPConnect IsNot Nothing Then
						'give the name of the AddIn here _DraleZa5.Connect
						rTPConnect.SetValue("", "_DraleZa5.Connect", RegistryValueKind.String)

						'set within InprocServer32 the name of the dll as (Standard)
						'Apartment for ThreadingModel
						rCLSID = rTPConnect.CreateSubKey("InprocServer32")
						If rCLSID IsNot Nothing Then
							' The x86 shim is written under the default view of HKCU.
							rCLSID.SetValue("", sAppPath + "\DraleZaShim_x86.dll", RegistryValueKind.String)
							rCLSID.SetValue("ThreadingModel", "Apartment", RegistryValueKind.String)
							rCLSID.Close()
						End If

						'reference to the ProgID
						Dim rProgID As RegistryKey = rTPConnect.CreateSubKey("ProgID")
						rProgID.SetValue("", "_DraleZa5.Connect")
						rProgID.Close()
						rTPConnect.Close()
					End If
				End If

			Catch ex As System.Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Adds the current user's PowerPoint add-in entry for the ProgID registered by RegisterTP. It
	''' is always written to HKCU, even when RegisterTP wrote to HKLM.
	''' </summary>
	Public Sub AddLoadBehavior()
		Dim skAddIn As Microsoft.Win32.RegistryKey
		Try
			' CreateSubKey opens an existing key, so a repeat call overwrites the three values.
			skAddIn = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\PowerPoint\Addins\_DraleZa5.Connect")
			skAddIn.SetValue("Description", "DraleZa")
			skAddIn.SetValue("FriendlyName", "DraleZa")
			' The value is passed as an Integer, so SetValue stores it as a DWORD.
			skAddIn.SetValue("LoadBehavior", 3)
			skAddIn.Close()
		Catch ex As System.Exception
		End Try

	End Sub

	''' <summary>
	''' Writes a settings XML file marking the add-in as always loaded. The result is
	''' &lt;ttsettings&gt;&lt;AddInAlwaysLoaded
	''' datatype="Boolean"&gt;True&lt;/AddInAlwaysLoaded&gt;&lt;/ttsettings&gt;.
	''' </summary>
	Public Sub AddAlwaysLoadedSetting()
		Try
			Dim xmlDoc As New Xml.XmlDocument
			Dim ttsettings As Xml.XmlElement
			Dim AddInAlwaysLoaded As Xml.XmlNode
			Dim datatype As Xml.XmlAttribute

			' The document is built from scratch, so the saved file is fully replaced and keeps no
			' other settings it held before.
			ttsettings = xmlDoc.CreateElement("ttsettings")
			xmlDoc.AppendChild(ttsettings)

			AddInAlwaysLoaded = xmlDoc.CreateElement("AddInAlwaysLoaded")

			AddInAlwaysLoaded.InnerText = "True"
			datatype = xmlDoc.CreateAttribute("datatype")
			datatype.Value = "Boolean"
			AddInAlwaysLoaded.Attributes.Append(datatype)
			ttsettings.AppendChild(AddInAlwaysLoaded)
			If Not Directory.Exists(sRepositoryPath) Then
				Directory.CreateDirectory(sRepositoryPath)
			End If
			' The file name is ".settings" inside sRepositoryPath. The directory is created first
			' because Save does not create missing folders.
			xmlDoc.Save(sRepositoryPath + "\.settings")
		Catch ex As System.Exception
		End Try
	End Sub

	''' <summary>
	''' True only when PPTPath, upper-cased, contains "OFFICE14" and GetBinaryType reports a 64-bit
	''' image. Any other path, including an empty one from PPTPath, yields False without inspecting
	''' the file. For example, "C:\Program Files\Microsoft Office\Office14\POWERPNT.EXE" is checked,
	''' while an Office15 path returns False.
	''' </summary>
	ReadOnly Property isPPTx64() As Boolean
		Get
			Dim binaryType As IntPtr

			Dim result As Long

			' PPTPath is read twice here and queries the registry each time. Callers such as
			' IsTPRegistered evaluate this property repeatedly.
			If (Me.PPTPath.ToUpper.Contains("OFFICE14")) Then
				Try
					' The return value is ignored. On failure binaryType remains zero, which is
					' not SCS_64BIT_BINARY, so the result is False.
					result = GetBinaryType(Me.PPTPath, binaryType)
					If binaryType = SCS_64BIT_BINARY Then
						Return True
					End If
				Catch ex As Exception

				End Try

			End If
			Return False

		End Get
	End Property

	''' <summary>
	''' Probes the powerpnt.exe App Paths key three ways, stopping at the first that opens: the
	''' default view, the Wow6432Node path, then the 64-bit view through OpenSubKey.
	''' </summary>
	ReadOnly Property IsPPTInstalled() As Boolean
		Get
			Dim skPath As RegistryKey
			Try
				skPath = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False)
				If skPath IsNot Nothing Then
					skPath.Close()
					Return True
				End If
			Catch ex As Exception

			End Try

			Try
				skPath = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False)
				If skPath IsNot Nothing Then
					skPath.Close()
					Return True
				End If
			Catch ex As Exception

			End Try
			Try
				' OpenSubKey throws when the key is missing, so the Catch is the normal not-found
				' path here.
				skPath = OpenSubKey(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False, RegWow64Options.KEY_WOW64_64KEY)
				If skPath IsNot Nothing Then
					skPath.Close()
					Return True
				End If
			Catch ex As Exception

			End Try
			' Reached only when none of the three keys could be opened.
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns the full path of POWERPNT.EXE, or "" when no lookup finds one. It tries App Paths in
	''' the default view, then Wow6432Node, then the 64-bit view, then the shell New command. The
	''' first key that opens ends the search, even if it holds no usable value.
	''' </summary>
	ReadOnly Property PPTPath() As String
		Get
			Dim skPath As RegistryKey
			Dim strPath As String = ""

			Try
				skPath = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False)
				If skPath IsNot Nothing Then
					If skPath.GetValue("Path") IsNot Nothing Then
						' "Path" is assumed to end with a separator. For example, "C:\Office14\"
						' becomes "C:\Office14\POWERPNT.EXE". The unnamed default value is used
						' only when "Path" is absent.
						strPath = skPath.GetValue("Path") & "POWERPNT.EXE"
					ElseIf skPath.GetValue(Nothing) IsNot Nothing Then
						'standardwert
						strPath = skPath.GetValue(Nothing)
					End If
					skPath.Close()
					' Returns even when both values were missing, in which case strPath is still
					' "" and later fallbacks are not tried.
					Return strPath
				End If
			Catch ex As Exception

			End Try

			Try
				skPath = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False)
				If skPath IsNot Nothing Then
					If skPath.GetValue("Path") IsNot Nothing Then
						strPath = skPath.GetValue("Path") & "POWERPNT.EXE"
					ElseIf skPath.GetValue(Nothing) IsNot Nothing Then
						'standardwert
						strPath = skPath.GetValue(Nothing)
					End If
					skPath.Close()
					Return strPath
				End If
			Catch ex As Exception

			End Try
			Try
				skPath = OpenSubKey(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\powerpnt.exe\", False, RegWow64Options.KEY_WOW64_64KEY)
				If skPath IsNot Nothing Then
					If skPath.GetValue("Path") IsNot Nothing Then
						strPath = skPath.GetValue("Path") & "POWERPNT.EXE"
					ElseIf skPath.GetValue(Nothing) IsNot Nothing Then
						'standardwert
						strPath = skPath.GetValue(Nothing)
					End If
					skPath.Close()
					Return strPath
				End If
			Catch ex As Exception

			End Try

			Try
				' Last resort: the command line registered for creating a new file with
				' PowerPoint.
				skPath = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Applications\POWERPNT.EXE\shell\New\command\", False)
				If skPath IsNot Nothing Then
					If skPath.GetValue(Nothing) IsNot Nothing Then
						strPath = skPath.GetValue(Nothing)
						' Strips the argument part and the quotes. For example,
						' "C:\X\POWERPNT.EXE" /n "%1" becomes C:\X\POWERPNT.EXE.
						strPath = strPath.Replace(" /n ""%1""", "")
						strPath = strPath.Replace("""", "")
					End If
					skPath.Close()
					Return strPath
				End If
			Catch ex As Exception

			End Try
			' Empty when every lookup failed. isPPTx64 then returns False.
			Return strPath
		End Get
	End Property

	''' <summary>
	''' Returns False unless the ProgID's CLSID value matches. It then accepts a matching
	''' InprocServer32 path under HKCR in the default view, then under HKLM in the 64-bit view,
	''' then a CodeBase under Wow6432Node. The last two lookups use HKLM only.
	''' </summary>
	ReadOnly Property IsTPRegistered() As Boolean
		Get

			' Set when this executable runs from a removable drive. It allows a registration
			' pointing at an existing shim on a fixed drive to count, even though its folder
			' differs from sAppPath.
			Dim isRemovable As Boolean = False
			Dim di As DriveInfo
			Dim skKey As RegistryKey
			Dim strPath As String = ""

			'check first if TP is registered pointing to a removable drive
			Try
				' Reads through HKEY_CLASSES_ROOT, so either the HKCU or the HKLM ProgID written
				' by RegisterTP can satisfy this check.
				skKey = Registry.ClassesRoot.OpenSubKey("_DraleZa5.Connect\CLSID")
				If skKey IsNot Nothing AndAlso skKey.GetValue("") IsNot Nothing Then
					' The comparison is done in upper case, so a lower-case CLSID as written by
					' RegisterTP still matches. An exception in this block is swallowed and the
					' later checks still run.
					If skKey.GetValue("").ToString.ToUpper = "{E42B2F92-73E7-46A3-B49B-63B451A7DD1E}" Then
						skKey.Close()
					Else
						skKey.Close()
						Return False
					End If
				Else
					If skKey IsNot Nothing Then skKey.Close()
					Return False
				End If
			Catch ex As Exception
			End Try

			Try
				' The drive is judged from the executable's own folder, not from any registry
				' value.
				di = New DriveInfo(System.IO.Path.GetPathRoot(My.Application.Info.DirectoryPath))
				If di IsNot Nothing AndAlso di.DriveType = IO.DriveType.Removable Then
					isRemovable = True

				End If
			Catch ex As Exception
				di = Nothing

			End Try

			Try
				' Matches by file name only when running from removable media and the registered
				' shim exists on a fixed drive. Otherwise the full path must equal sAppPath plus
				' the shim name for the current bitness. For example, with sAppPath "E:\App" on
				' removable media, "C:\Prog\DraleZaShim_x86.dll" counts if that file exists and
				' PowerPoint is not 64-bit.
				skKey = Registry.ClassesRoot.OpenSubKey("CLSID\{E42B2F92-73E7-46A3-B49B-63B451A7DD1E}\InprocServer32")
				If skKey IsNot Nothing Then
					If skKey.GetValue("") IsNot Nothing Then
						strPath = skKey.GetValue("")
						Try
							di = New DriveInfo(System.IO.Path.GetPathRoot(strPath))
						Catch ex As Exception
							di = Nothing
						End Try
						' The existence test applies only to this fallback. The exact-path match
						' below is accepted without checking the file.
						If isRemovable AndAlso di IsNot Nothing AndAlso di.DriveType = IO.DriveType.Fixed AndAlso IO.File.Exists(strPath) Then
							If isPPTx64 Then
								If strPath.EndsWith("DraleZaShim_x64.dll") Then
									skKey.Close()
									Return True
								End If
							Else
								If strPath.EndsWith("DraleZaShim_x86.dll") Then
									skKey.Close()
									Return True
								End If
							End If
						End If
						' The expected shim name follows isPPTx64, so an x86 registration does not
						' satisfy a 64-bit PowerPoint.
						If isPPTx64 Then
							If strPath = sAppPath + "\DraleZaShim_x64.dll" Then
								skKey.Close()
								Return True
							End If
						Else
							If strPath = sAppPath + "\DraleZaShim_x86.dll" Then
								skKey.Close()
								Return True
							End If
						End If
						skKey.Close()
					Else
						skKey.Close()
					End If
				End If
			Catch ex As Exception

			End Try
			Try
				' Same test as above in HKLM's 64-bit view. If the key is missing, OpenSubKey
				' throws and the Catch moves on to the next check.
				skKey = OpenSubKey(Registry.LocalMachine, "SOFTWARE\Classes\CLSID\{E42B2F92-73E7-46A3-B49B-63B451A7DD1E}\InprocServer32", False, RegWow64Options.KEY_WOW64_64KEY)
				If skKey IsNot Nothing Then
					If skKey.GetValue("") IsNot Nothing Then
						strPath = skKey.GetValue("")
						Try
							di = New DriveInfo(System.IO.Path.GetPathRoot(strPath))
						Catch ex As Exception
							di = Nothing
						End Try
						If isRemovable AndAlso di IsNot Nothing AndAlso di.DriveType = IO.DriveType.Fixed AndAlso IO.File.Exists(strPath) Then
							If isPPTx64 Then
								If strPath.EndsWith("DraleZaShim_x64.dll") Then
									skKey.Close()
									Return True
								End If
							Else
								If strPath.EndsWith("DraleZaShim_x86.dll") Then
									skKey.Close()
									Return True
								End If
							End If
						End If
						If isPPTx64 Then
							If strPath = sAppPath + "\DraleZaShim_x64.dll" Then
								skKey.Close()
								Return True
							End If
						Else
							If strPath = sAppPath + "\DraleZaShim_x86.dll" Then
								skKey.Close()
								Return True
							End If
						End If
						skKey.Close()
					Else
						skKey.Close()
					End If
				End If
			Catch ex As Exception

			End Try


			Try
				' Checks a "CodeBase" value instead of the default value, read as a URI.
				skKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Wow6432Node\CLSID\{E42B2F92-73E7-46A3-B49B-63B451A7DD1E}\InprocServer32")
				If skKey IsNot Nothing Then
					If skKey.GetValue("CodeBase") IsNot Nothing Then
						Dim codeBaseUri As Uri = New Uri(skKey.GetValue("CodeBase"))
						Try
							di = New DriveInfo(System.IO.Path.GetPathRoot(codeBaseUri.AbsolutePath))
						Catch ex As Exception
							di = Nothing
						End Try
						' Same removable-media fallback as above, using the URI's local path for
						' the existence and name tests.
						If isRemovable AndAlso di IsNot Nothing AndAlso di.DriveType = IO.DriveType.Fixed AndAlso IO.File.Exists(codeBaseUri.LocalPath) Then
							If isPPTx64 Then
								If codeBaseUri.LocalPath.EndsWith("DraleZaShim_x64.dll") Then
									skKey.Close()
									Return True
								End If
							Else
								If codeBaseUri.LocalPath.EndsWith("DraleZaShim_x86.dll") Then
									skKey.Close()
									Return True
								End If
							End If
						End If
						Dim toTestUri As Uri
						If isPPTx64 Then
							toTestUri = New Uri(sAppPath + "\DraleZaShim_x64.dll")
						Else
							toTestUri = New Uri(sAppPath + "\DraleZaShim_x86.dll")
						End If

						If codeBaseUri.AbsoluteUri = toTestUri.AbsoluteUri Then
							skKey.Close()
							Return True
						End If
						skKey.Close()
					Else
						skKey.Close()
					End If
				End If
			Catch ex As Exception

			End Try

			' Reached when the ProgID check passed or threw, but no shim location matched.
			Return False

		End Get

	End Property

End Class
