' Makes a shortcut to webxml.exe of this folder on the desktop.
Set Shell = CreateObject("WScript.Shell")
Set Atalho = Shell.CreateShortcut(Shell.SpecialFolders("Desktop") & "\webxml.lnk")
Atalho.TargetPath = Shell.CurrentDirectory & "\webxml.exe"
Atalho.WorkingDirectory = Shell.CurrentDirectory
Atalho.Save
