Imports Microsoft.Win32
Imports System.Runtime.InteropServices

''' <summary>
''' Builds a list of proxy addresses from the current user's Internet Settings. The registry flags
''' choose which sources to query: WinHTTP auto-detection, the configuration script, and the .NET
''' default proxy. The results are joined with ";" and can be installed process-wide as one randomly
''' chosen proxy.
''' </summary>
Public Class clsGetProxy

	''' <summary>
	''' Filled by GetDynamicProxy and read by GetRandomProxy and SetGlobalProxySelection, so those
	''' two need a prior GetDynamicProxy call.
	''' </summary>
	Public Proxy As String = ""
	''' <summary>
	''' Keeps only the most recent error; each later failure overwrites it.
	''' </summary>
	Public LastError As String = ""
	Public DoAutoDetect As Boolean = False
	Public DoConfigScript As Boolean = False
	Public DoUseProxy As Boolean = False
	Public ResultAutoDetect As String = ""
	Public ResultConfigurationScript As String = ""
	Public ResultUseProxy As String = ""

	''' <summary>
	''' Sequential layout with Unicode strings matches the native structure WinHttpGetProxyForUrl
	''' expects. The reserved fields keep the later fields at the right offsets.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
	Private Structure WINHTTP_AUTOPROXY_OPTIONS
		<MarshalAs(UnmanagedType.U4)> _
		Public dwFlags As Integer
		<MarshalAs(UnmanagedType.U4)> _
		Public dwAutoDetectFlags As Integer
		Public lpszAutoConfigUrl As String
		Private lpvReserved As IntPtr
		<MarshalAs(UnmanagedType.U4)> _
		Private dwReserved As Integer
		Public fAutoLoginIfChallenged As Boolean
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
	Private Structure WINHTTP_PROXY_INFO
		<MarshalAs(UnmanagedType.U4)> _
		Private dwAccessType As Integer
		Public lpszProxy As IntPtr
		Public lpszProxyBypass As IntPtr
	End Structure

	<DllImport("winhttp.dll", EntryPoint:="WinHttpGetProxyForUrl", CharSet:=CharSet.Unicode, SetLastError:=True)> _
	Private Shared Function WinHttpGetProxyForUrl(ByVal http As IntPtr, ByVal url As String, ByRef options As WINHTTP_AUTOPROXY_OPTIONS, ByRef info As WINHTTP_PROXY_INFO) As Boolean
	End Function

	<DllImport("winhttp.dll", EntryPoint:="WinHttpOpen", CharSet:=CharSet.Unicode, SetLastError:=True)> _
	Private Shared Function WinHttpOpen(ByVal lpszAgent As String, ByVal dwAccessType As Integer, ByVal lpszProxy As IntPtr, ByVal lpszProxyBypass As IntPtr, ByVal dwFlags As Integer) As IntPtr
	End Function

	<DllImport("winhttp.dll", EntryPoint:="WinHttpCloseHandle", CharSet:=CharSet.Unicode, SetLastError:=True)> _
	Private Shared Function WinHttpCloseHandle(ByVal hInternet As IntPtr) As Boolean
	End Function

	' WinHttpGetProxyForUrl allocates the proxy strings with GlobalAlloc; the caller frees them.
	<DllImport("kernel32.dll", EntryPoint:="GlobalFree", SetLastError:=True)> _
	Private Shared Function GlobalFree(ByVal hMem As IntPtr) As IntPtr
	End Function

	''' <summary>
	''' Resets every public field, then queries each enabled source in a fixed order: auto-detect,
	''' configuration script, then the default proxy. Each result is appended to Proxy with ";" as
	''' separator.
	''' </summary>
	Public Function GetDynamicProxy(ByVal url As String, Optional ByVal SetGlobalProxy As Boolean = False) As String

		Proxy = ""
		LastError = ""
		DoAutoDetect = False
		DoConfigScript = False
		DoUseProxy = False
		ResultAutoDetect = ""
		ResultConfigurationScript = ""
		ResultUseProxy = ""

		Dim key As RegistryKey
		Dim bytes() As Byte
		Try
			key = Registry.CurrentUser
			key = key.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Internet Settings\Connections")
			bytes = key.GetValue("DefaultConnectionSettings")
			key.Close()
			' The flags live in byte 8, so at least nine bytes are needed. Exit Try leaves every
			' flag False, and the method returns an empty Proxy.
			If bytes.Length < 9 Then
				LastError = "Registry entry DefaultConnectionSettings returned less than 9 bytes"
				Exit Try
			End If
			' Each bit enables one source independently, so several sources can contribute to the
			' same list.
			If bytes(8) And 2 Then DoUseProxy = True
			If bytes(8) And 4 Then DoConfigScript = True
			If bytes(8) And 8 Then DoAutoDetect = True
		Catch ex As Exception
			LastError = "Error while retrieving registry entry DefaultConnectionSettings: " & ex.Message
			' If the registry cannot be read, only the default proxy is tried.
			DoUseProxy = True
		End Try

		If DoAutoDetect Then
			Dim options As New WINHTTP_AUTOPROXY_OPTIONS
			With options
				' 1 asks WinHTTP to auto-detect, and 3 lets it use both DHCP and DNS for
				' discovery.
				.dwFlags = 1
				.dwAutoDetectFlags = 3
				.fAutoLoginIfChallenged = True
			End With
			Try
				Dim res As String = DoGetDefaultProxy(url, options)
				Proxy = Proxy & IIf(Proxy.Length > 0, ";", "") & res
				ResultAutoDetect = res
			Catch ex As Exception
				LastError = "Error while retrieving Automatically Detect settings: " & ex.Message
			End Try
		End If

		If DoConfigScript Then
			Dim options As New WINHTTP_AUTOPROXY_OPTIONS
			' Reading this key is not inside a Try, so a failure here propagates out of
			' GetDynamicProxy.
			key = Registry.CurrentUser
			key = key.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Internet Settings")
			Dim AutoConfigURL As String = key.GetValue("AutoConfigURL")
			key.Close()
			With options
				' 2 tells WinHTTP to run the script found at lpszAutoConfigUrl.
				.dwFlags = 2
				.dwAutoDetectFlags = 0
				.lpszAutoConfigUrl = AutoConfigURL
			End With
			Try
				Dim res As String = DoGetDefaultProxy(url, options)
				If res.Length > 0 Then Proxy = Proxy & IIf(Proxy.Length > 0, ";", "") & res
				ResultConfigurationScript = res
			Catch ex As Exception
				LastError = "Error while retrieving User Configuration Script settings: " & ex.Message
			End Try
		End If

		If DoUseProxy Then
			Try
				Dim res As String = System.Net.WebProxy.GetDefaultProxy.Address.ToString
				Proxy = Proxy & IIf(Proxy.Length > 0, ";", "") & res
				ResultUseProxy = res
			Catch ex As Exception
				LastError = "Default Proxy error: " & ex.Message
			End Try
		End If

		' SetGlobalProxySelection runs only when the caller asks and at least one source produced
		' text.
		If Proxy.Length > 0 Then
			If SetGlobalProxy Then
				Call SetGlobalProxySelection()
			End If
		End If

		Return Proxy

	End Function

	''' <summary>
	''' Opens a WinHTTP session and asks which proxy applies to url under the given options. Returns
	''' that string, or an empty one when WinHTTP reports no proxy, and throws a Win32Exception on
	''' failure.
	''' </summary>
	Private Function DoGetDefaultProxy(ByVal url As String, ByRef autoProxyOptions As WINHTTP_AUTOPROXY_OPTIONS) As String
		Dim appName As String = "Lordarel Client"
		' Access type 1 opens the session without a proxy. Activator creates default IntPtr
		' values, which equal IntPtr.Zero, for the proxy and bypass arguments.
		Dim accessType As Integer = 1
		Dim hSession As IntPtr = WinHttpOpen(appName, accessType, _
			Activator.CreateInstance(GetType(IntPtr)), _
			Activator.CreateInstance(GetType(IntPtr)), _
			0)
		Dim proxyInfo As New WINHTTP_PROXY_INFO
		Dim proxy As String = ""
		Dim nError As Integer = 0
		If WinHttpGetProxyForUrl(hSession, url, autoProxyOptions, proxyInfo) Then
			If proxyInfo.lpszProxy <> IntPtr.Zero Then
				proxy = Marshal.PtrToStringUni(proxyInfo.lpszProxy)
				GlobalFree(proxyInfo.lpszProxy)
			End If
			If proxyInfo.lpszProxyBypass <> IntPtr.Zero Then GlobalFree(proxyInfo.lpszProxyBypass)
		Else
			' Read immediately after the failed call, before WinHttpCloseHandle can overwrite the
			' thread's last error.
			nError = Marshal.GetLastWin32Error()
		End If
		' Closed before any throw, so the session is released on both paths.
		WinHttpCloseHandle(hSession)
		' A failed lookup reaches the caller's Catch, which sets LastError.
		If nError <> 0 Then Throw New System.ComponentModel.Win32Exception(nError)
		Return proxy
	End Function

	''' <summary>
	''' Starts from the system default proxy and replaces its address with one entry from Proxy. It
	''' then installs the result for the whole process through GlobalProxySelection, using the
	''' logged-on user's credentials.
	''' </summary>
	Public Function SetGlobalProxySelection() As Object

		If Proxy.Length = 0 Then
			Return Nothing
		End If

		Dim NewProxy As New System.Net.WebProxy()
		Try
			NewProxy = System.Net.WebProxy.GetDefaultProxy()
		Catch ex As Exception
		End Try
		Dim szRandomProxy As String = GetRandomProxy()
		If Not szRandomProxy.ToLower().StartsWith("http://") Then szRandomProxy = "http://" & szRandomProxy
		NewProxy.Address = New Uri(szRandomProxy)
		NewProxy.Credentials = System.Net.CredentialCache.DefaultCredentials
		System.Net.GlobalProxySelection.Select = NewProxy

	End Function

	Public Function GetRandomProxy() As String

		If Proxy.Length = 0 Then
			Return ""
		End If

		Dim Proxies() As String = Proxy.Split(";")
		If Proxies.Length = 1 Then
			' There is only one proxy
			Return Proxy
		End If

		Dim dtNow As DateTime = DateTime.Now
		' Seeded from the clock's millisecond. Next excludes its upper bound, so for "a:80;b:80"
		' it returns index 0 or 1.
		Dim r As New Random(dtNow.Millisecond)

		' Return a random proxy
		Return Proxies(r.Next(0, Proxies.Length))

	End Function

End Class
