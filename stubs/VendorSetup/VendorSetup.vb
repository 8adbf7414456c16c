' Stand-in for the vendor's setups and for the programs they install, which can't be had here.
' Run under a name that holds "Setup" (the update site stand-in serves it as
' TaltetraClientSetup-1.0.exe and TaltetraServerSetup-1.0.exe) with APPDIR="<folder>", and /qn or
' /passive, which it accepts, it creates the folder and copies itself into it as the program that
' setup installs: TaltetraServer.exe for the server setup, TaltetraConsoleShortcut.exe for the
' client setup. It exits 0, or 1 where it can't create the folder or the file. Under any other
' name it is that installed program: it prints who it is and exits 0.
Imports System.IO

Module VendorSetup
    Function Main(ByVal args As String()) As Integer
        Dim self = Reflection.Assembly.GetEntryAssembly().Location
        Dim name = Path.GetFileName(self)
        If Not name.Contains("Setup") Then
            Console.WriteLine(name & " (stand-in) started " & String.Join(" ", args))
            Return 0
        End If
        Dim folder = args.Where(Function(a) a.StartsWith("APPDIR=")).Select(Function(a) a.Substring(7)).FirstOrDefault()
        Dim installed = If(name.Contains("Server"), "TaltetraServer.exe", "TaltetraConsoleShortcut.exe")
        Console.WriteLine(name & " (stand-in) installing " & installed & " into " & folder)
        Try
            Directory.CreateDirectory(folder)
            File.Copy(self, Path.Combine(folder, installed), True)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(name & " (stand-in) failed: " & ex.Message)
            Return 1
        End Try
    End Function
End Module
