Imports System.IO
Imports System.Text
Imports Telsano.AppCommon

''' <summary>
''' Does the host's part for the library: shows the licence dialog with its own files and reports
''' Registered, or, given an update-information URL, runs the update check for id 018.
''' </summary>
Module Example

    ' A product passes its own licence key; this example has none. The key below holds control
    ' characters, so nobody can type it and only the trial opens the dialog.
    Private ReadOnly NoLicenseKey As String = ChrW(1) & ChrW(2) & "-example"

    <STAThread>
    Sub Main(ByVal args As String())
        If args.Length > 0 Then
            Dim updateCheck As New AwUpdateCheck(args(0), Encoding.UTF8)
            updateCheck.ExecuteUpdateCheck("018")
            Return
        End If

        Dim dialog As New AwDlgLicense(Path.Combine(Application.StartupPath, "Example.ini"),
                                       Path.Combine(Application.StartupPath, "Example.bin"),
                                       30, 12, NoLicenseKey, 0)
        If Not dialog.Registered Then
            Console.WriteLine("Dialog: " & dialog.ShowDialog().ToString())
        End If
        Console.WriteLine("Registered: " & dialog.Registered.ToString())
    End Sub

End Module
