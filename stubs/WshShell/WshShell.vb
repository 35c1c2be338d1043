' Stand-in for Windows shell's WScript.Shell COM object (ProgId "WScript.Shell"), which does not
' exist here. Only what basFileForm.pCreateApp2SendTo calls: CreateShortcut(path) gives a shortcut
' whose TargetPath and Arguments are set and whose Save() writes the file at that path. The file is
' plain text, one "TargetPath=..." and one "Arguments=..." line, not the Windows .lnk format.

<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell

    '-----------------------------------------------------------------
    ' The shortcut to be written at strPath (nothing is written yet).
    '-----------------------------------------------------------------
    Public Function CreateShortcut(ByVal strPath As String) As WshShortcut
        Return (New WshShortcut(strPath))
    End Function

End Class

<System.Runtime.InteropServices.ComVisible(True)>
Public Class WshShortcut

    Private mstrPath As String

    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""

    Friend Sub New(ByVal strPath As String)
        mstrPath = strPath
    End Sub

    '-----------------------------------------------------------------
    ' Writes the shortcut file (replaces one that is there).
    '-----------------------------------------------------------------
    Public Sub Save()
        System.IO.File.WriteAllText(mstrPath, "TargetPath=" & TargetPath & Environment.NewLine &
                                              "Arguments=" & Arguments & Environment.NewLine)
    End Sub

End Class
