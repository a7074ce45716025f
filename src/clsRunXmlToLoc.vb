' Runs a batch conversion from the command line by loading lxl.dll through reflection, creating an
' LXL.Conversion instance and calling its Xml2Locator method for each argument that ends in .xml.
' runTranslation loads the library once, then passes the instance and its type to xml2locator for
' every file. While the loop runs, a ShowForm shows a label and a progress bar. The shared DLLPATH
' holds the library folder, which is reused in the final message. Failures are reported in message
' boxes instead of being thrown to the caller.
Imports System.IO
Imports System.Configuration
Imports System.Reflection

Public Class clsRunXmlToLoc

    ''' <summary>
    ''' DLLPATH is replaced only when the XmetalDirPath setting is non-empty and names an existing
    ''' folder; otherwise it keeps its previous value.
    ''' </summary>
    Public Shared DLLPATH As String

    Public Shared Sub runTranslation(ByVal cmdArgs() As String)
        '**************************************************************************
        'Loop through many files to convert 
        '**************************************************************************
        Dim filepath As String
        Dim frmShowForm As New ShowForm
        frmShowForm.Show()
        frmShowForm.lbl1.Visible = True
        'Loading Xmetal lxl.dll by reflection as no references should be required 
        Dim asmblObject As Object
        Dim MyType As System.Type
        Dim isxml As Boolean = True
        Try
            filepath = ConfigurationManager.AppSettings.Get("XmetalDirPath")
            If filepath <> "" And Directory.Exists(filepath) = True Then
                DLLPATH = filepath
            End If
            Dim dllFile As String = DLLPATH + "\lxl.dll"

            ' If the library is missing, nothing is converted and the method returns.
            If System.IO.File.Exists(dllFile) = False Then
                MsgBox(dllFile + vbCrLf + " Can Not locate your Xmetal installation" + vbCrLf + "Please add the path to the folder where lxl.dll is installetd to your application config file")

                Exit Sub
            End If
            Dim asmblLoaded As Assembly = Assembly.LoadFrom(dllFile)
            MyType = asmblLoaded.GetType("LXL.Conversion")
            ' The instance is created once here and shared by every file in the loop.
            asmblObject = Activator.CreateInstance(MyType)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Try
            'To keep control on the progress bar needs to be integer
            Dim i As Integer = 0
            ' Every output goes to the folder of the first argument, even when later files sit in
            ' other folders; with no arguments this is empty and the loop is skipped.
            Dim outputpath As String = If(cmdArgs.Length > 0, Path.GetDirectoryName(Path.GetFullPath(cmdArgs(0))), "")
            Dim startTime As DateTime = Now
            If cmdArgs.Length > 0 Then
                For i = 0 To cmdArgs.Length - 1
                    frmShowForm.lbl1.ResetText()
                    frmShowForm.lbl1.Text = "Process Started "
                    frmShowForm.PB.ResetText()
                    frmShowForm.PB.Value = 0
                    frmShowForm.PB.Value += 10
                    frmShowForm.PB.Value += 10
                    ' The path is lowercased first, so "A.XML" also counts as XML.
                    If Path.GetExtension(cmdArgs(i).ToLower) <> ".xml" Then
                        isxml = False
                    End If
                    frmShowForm.PB.Value += 20
                    frmShowForm.PB.Value += 10
                    Try
                        frmShowForm.PB.Value += 10
                        If isxml = True Then

                            xml2locator(cmdArgs(i), outputpath, asmblObject, MyType)
                        Else
                            ' Resetting the flag means a non-XML file is skipped only in its own
                            ' pass; without it, every later file would also be skipped.
                            isxml = True
                        End If
                        frmShowForm.PB.Value += 10
                    Catch ie As Exception
                        ' Errors here are shown and the loop goes on with the next argument.
                        MsgBox(ie.Message)
                    End Try

                    frmShowForm.PB.PerformStep()
                Next i
            Else
                frmShowForm.lbl1.Text = "File Name was not offred"
            End If
            'Finally update the progress bar
            Dim seconds As Long = DateDiff(Microsoft.VisualBasic.DateInterval.Second, startTime, Now)
            Dim duration As String
            ' Example: 125 seconds gives Int(125/60)=2 and 125 Mod 60=5, so "2 Minute 5 Second";
            ' exactly 60 stays "60 Second".
            If seconds > 60 Then
                Dim minutes As Double = Int(seconds / 60)
                duration = minutes.ToString & " Minute " & (seconds Mod 60) & " Second "
            Else
                duration = seconds.ToString + " Second "
            End If
            frmShowForm.PB.Value += 20
            ' The count includes every argument, even skipped non-XML files.
            frmShowForm.lbl1.Text = "Process Complete for " & cmdArgs.Length & " Locator files"

            MsgBox("Process Complete " & cmdArgs.Length & "  files processed in " & duration & vbCrLf & "Following lxl.dll was used" & vbCrLf & DLLPATH & "\lxl.dll")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Shared Sub xml2locator(ByVal filenamepath As String, ByVal outputpath As String, ByRef aAsmblObject As Object, ByRef aType As System.Type)
        'Passing the Xmetal Object and TYpe to the Sub as we have loaded the Library by reflection to remove the need of addal library scenario for converting many files
        ' if the outptpath is not there create path
        If Directory.Exists(outputpath) = False Then
            Directory.CreateDirectory(outputpath)
        End If
        Dim filenm As String = Path.GetFileName(filenamepath)
        Dim pathname As String
        ' When the Locator setting is "NO" and the name has an underscore, the extension is
        ' dropped and underscores become dots, so "a_b.xml" becomes "a.b"; otherwise "a_b.xml"
        ' becomes "a_b.loc".
        If InStr(filenm, "_") > 0 And ConfigurationManager.AppSettings.Get("Locator").ToUpper = "NO" Then
            filenm = Path.GetFileNameWithoutExtension(filenm)
            filenm = Replace(filenm, "_", ".")
            pathname = outputpath & "\" & filenm
        Else
            pathname = outputpath + "\" + Path.ChangeExtension(filenm, ".loc")
        End If


        Dim objStyReader As StreamReader
        Dim StrXml As String
        Dim InstreamOut As Stream
        Dim [paramArray]() As Object
        Try


            objStyReader = New StreamReader(filenamepath)
            StrXml = objStyReader.ReadToEnd()
            objStyReader.Close()
            ' FileMode.Create overwrites an existing output file.
            InstreamOut = File.Open(pathname, FileMode.Create)
            [paramArray] = New Object(2) {}
            [paramArray](0) = StrXml
            [paramArray](1) = InstreamOut
            [paramArray](2) = False
            ' The method is found by name at run time, so its argument order (text, output stream,
            ' False) must match what the library expects.
            aType.InvokeMember("Xml2Locator", BindingFlags.InvokeMethod, Type.DefaultBinder, aAsmblObject, [paramArray])
            InstreamOut.Close()
        Catch ex As Exception
            ' Closing the stream here releases the output file; the error is shown with its source
            ' as the title and the caller's loop continues.
            If InstreamOut IsNot Nothing Then InstreamOut.Close()
            MsgBox(ex.Message, , ex.Source)
        End Try

    End Sub

End Class
