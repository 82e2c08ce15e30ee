''' <summary>
''' Tests run the ReadProcessMemory entry point in-process via Run and compare its captured console
''' output.
''' </summary>
Public Class ReadProcessMemoryTests
	Private Shared Function Run(ParamArray args() As String) As String
		Dim writer As New IO.StringWriter()
		' A fresh writer per call means the returned text is only that run's output.
		Console.SetOut(writer)
		Reflection.Assembly.Load("ReadProcessMemory").EntryPoint.Invoke(Nothing, New Object() {args})
		Return writer.ToString()
	End Function

	<Fact>
	Public Sub PrintsUsageForOtherArgumentCounts()
		Assert.Contains("用法：", Run())
		Assert.Contains("用法：", Run("1", "2"))
	End Sub

	<Fact>
	Public Sub RejectsNonNumericArgument()
		Assert.Equal("输入的值不合法！" + Environment.NewLine, Run("1", "x", "4"))
	End Sub

	<Fact>
	Public Sub ReadsOwnBytesAsPaddedHex()
		Dim bBytes() As Byte = {&HA, &HFF, 1}
		' Pinning fixes the array's address while the tool reads it from this process.
		Dim handle = Runtime.InteropServices.GCHandle.Alloc(bBytes, Runtime.InteropServices.GCHandleType.Pinned)
		Dim text = Run(Environment.ProcessId.ToString(), "&H" + handle.AddrOfPinnedObject().ToString("X"), "3")
		handle.Free()
		Assert.Equal("0A FF 01 " + Environment.NewLine, text)
	End Sub

	<Fact>
	Public Sub ReportsFailedRead()
		' Reading address 0 here, or from process 999999999, both print the failure message.
		Assert.Equal("读取失败！" + Environment.NewLine, Run(Environment.ProcessId.ToString(), "0", "4"))
		Assert.Equal("读取失败！" + Environment.NewLine, Run("999999999", "0", "4"))
	End Sub
End Class
