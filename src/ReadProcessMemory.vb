''' <summary>
''' Reads a block of another process's memory and prints it as hex bytes. Main takes exactly three
''' numeric arguments (process ID, start address, length), opens the process and reads through the
''' two kernel32 declarations in Win32; any other argument count prints usage text.
''' </summary>
Module ReadProcessMemory
	Public Class ReadProcessMemory_Main
		<STAThread()>
		Public Shared Sub Main(ByVal cmdArgs() As String)
			If cmdArgs.Length = 3 Then
				If IsNumeric(cmdArgs(0)) And IsNumeric(cmdArgs(1)) And IsNumeric(cmdArgs(2)) Then
					' The upper bound equals the requested length, so the array has one extra
					' element: a length of 16 gives indices 0 to 16.
					Dim bBytes(CLng(cmdArgs(2))) As Byte
					Dim indexI As Long
					Dim lngR As Long

					Dim lngHandle As Long = Win32.OpenProcess(&H1F0FFFL, 0, CLng(cmdArgs(0)))
					' lngR receives the count of bytes actually copied, and only that many are
					' printed.
					Dim lngResult As Long = Win32.ReadProcessMemory(lngHandle, CLng(cmdArgs(1)), bBytes, CLng(cmdArgs(2)), lngR)

					If lngResult = 1 Then
						For indexI = 0 To lngR - 1
							' Right pads each byte to two digits: 10 gives Hex "A", then "0A".
							Console.Write(Right("0" + Hex(bBytes(indexI)), 2) + " ")
						Next
						Console.WriteLine()
					Else
						Console.WriteLine("读取失败！")
					End If
				Else
					Console.WriteLine("输入的值不合法！")
				End If
			Else
				Console.WriteLine("张三制作——进程内存读取工具")
				Console.WriteLine("用法：")
				Console.WriteLine(vbTab + "ReadProcessMemory" + vbTab + "<ProcessID>" + vbTab + "<BaseAddress>" + vbTab + "<Long>")
				Console.WriteLine(vbTab + "ProcessID" + vbTab + vbTab + "指定需读取进程的PID")
				Console.WriteLine(vbTab + "BaseAddress" + vbTab + vbTab + "指定需读取进程内读取数据的起始地址")
				Console.WriteLine(vbTab + "Long" + vbTab + vbTab + vbTab + "指定需读取进程内读取数据的长度（Byte）")
			End If
		End Sub
	End Class


	Public Class Win32

		Declare Function OpenProcess Lib "Kernel32.dll" ( _
			ByVal dwDesiredAccess As Long, _
			ByVal bInheritHandle As Long, _
			ByVal dwProcessId As Long _
			) As Long

		Declare Function ReadProcessMemory Lib "kernel32" ( _
			ByVal hProcess As Long, _
			ByVal lpBaseAddress As Long, _
			ByVal lpBuffer() As Byte, _
			ByVal nSize As Long, _
			ByRef lpNumberOfBytesWritten As Long _
			) As Long

	End Class
End Module
