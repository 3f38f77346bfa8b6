' Installs the product's shared data folders, its INI settings and its Excel add-in when setup
' runs this class as a custom installer action. Install drives the whole flow. It resolves the
' common documents folder into GlobalRefs.PublicDocumentsPath and opens a log in the instloc
' folder. It then builds the company and product folder tree through CreateDirStructure and seeds
' or migrates the EXQL INI file before rewriting its folder settings. Last, it copies the add-in,
' registers the type library, writes Excel's OPEN registry value and updates saved personal
' settings. The log writer sw is a field opened by Install and shared by every later step, and
' most failures are logged rather than raised.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32
Imports System.Resources
Imports System.Windows.Forms
Imports ExqlINIFile = JalveMex.cExqlINIFile

''' <summary>
''' RunInstaller(True) marks this class for installer tools to create and run; Install is the entry
''' point that carries out the work.
''' </summary>
<RunInstaller(True)> Public Class EDInstaller1
    Inherits Installer

    'Specify the parameter for Getting the Physical drive
    Public Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" _
           (ByVal hwndOwner As IntPtr, _
           ByVal nFolder As Int32, _
           ByVal hToken As IntPtr, _
           ByVal dwFlags As Int32, _
           ByVal pszPath As System.Text.StringBuilder) As Int32

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Created in Install; every settings change goes through a LoadINI, then property sets, then
    ''' SaveINI round trip on this one object.
    ''' </summary>
    Private EXQLIni As ExqlINIFile
    Private gConnectionsFile As String
    ''' <summary>
    ''' Opened by Install and closed at the end of it; LoadAddin and UpdatePersonalSettings write to
    ''' it without receiving it, so they must only run while Install holds it open.
    ''' </summary>
    Private sw As StreamWriter
    Dim CurrentUser As String
    ''' <summary>
    ''' Decides whether Install rewrites the INI's folder settings. It is set True on an older OS
    ''' when no INI exists in either place, or when the legacy INI next to the Windows folder is
    ''' absent.
    ''' </summary>
    Dim xpNew As Boolean = False

    ''' <summary>
    ''' The resources come from Language.dll in the application folder when the installer object is
    ''' built. The Company_Name and ProductName strings name every folder path below, so a missing
    ''' assembly makes construction itself throw.
    ''' </summary>
    Public rm As System.Resources.ResourceManager = New ResourceManager("Language.English", System.Reflection.Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\Language.dll"))

    ''' <summary>
    ''' The Finally makes sure the base installer is disposed even if disposing the container
    ''' throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the shell's common documents folder in GlobalRefs.PublicDocumentsPath, always ending
    ''' in a backslash. On failure it only shows a message box and leaves the stored path as it was.
    ''' </summary>
    Public Sub GetPublicDocumentsPath()
        Const CSIDL_COMMON_DOCUMENTS As Int64 = &H2E
        Dim sb As New System.Text.StringBuilder(300)
        Dim ret As Int32


        Try
            'Get the physical latter from the windows
            ret = SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, IntPtr.Zero, 0, sb)

            'throw if the Error occur 
            If ret <> 0 Then Throw New ApplicationException("Can't get window's directory")

            ' Normalises the trailing separator: "C:\Users\Public\Documents" is stored as
            ' "C:\Users\Public\Documents\", while a path already ending in "\" is kept unchanged.
            If sb.ToString.EndsWith("\") Then
                GlobalRefs.PublicDocumentsPath = sb.ToString
            Else
                GlobalRefs.PublicDocumentsPath = sb.ToString & "\"
            End If

        Catch ex As Exception
            ' Error handing
            MsgBox("Error getting Public Documents Path " & ex.Message, MsgBoxStyle.Critical, "Edash Install Error")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the company and product folder tree under common documents and fills it from the
    ''' installation folder named by the instloc parameter. Whether the product folder already
    ''' existed decides between a fresh install, which copies everything, and a re-install, which
    ''' only adds missing sample and data files. Errors are shown and logged, then swallowed, so
    ''' Install always carries on with its later steps. The sw parameter receives Install's own log
    ''' writer.
    ''' </summary>
    Public Sub CreateDirStructure(ByRef sw As StreamWriter)
        Const CSIDL_COMMON_DOCUMENTS As Int64 = &H2E
        Dim sb As New System.Text.StringBuilder(300)
        Dim ret As Int32
        Dim CreateDemoQuery As Boolean
        Dim installer As String
        Dim src As String
        Dim dest As String
        Dim tstr As String
        Dim file As String
        Dim destfile As String

        Try
            'Get the physical latter from the windows
            ret = SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, IntPtr.Zero, 0, sb)

            'throw if the Error occur 
            If ret <> 0 Then
                ' The failure is logged before the throw because the Catch below only writes the
                ' exception message.
                sw.WriteLine("Can't get window's directory: " & Now())

                Throw New ApplicationException("Can't get window's directory")

            End If
            ' With an empty path nothing is created or copied, and GlobalRefs.PublicDocumentsPath
            ' keeps the value from GetPublicDocumentsPath.
            If sb.ToString.Length = 0 Then
                MsgBox("Path for Common Documents is nothing")
                sw.WriteLine("Path for Common Documents is nothing " & Now())
            Else
                ' Overwrites the value from GetPublicDocumentsPath with the raw shell path, which
                ' has no trailing backslash. Later code in Install that inserts its own "\"
                ' therefore produces a single separator.
                GlobalRefs.PublicDocumentsPath = sb.ToString
                sw.WriteLine("Path for Common Documents is " & GlobalRefs.PublicDocumentsPath & Now())
                ' CreateDemoQuery acts as the fresh-install flag. It becomes True only when the
                ' product folder did not exist before this run.
                CreateDemoQuery = False
                If Not Directory.Exists(sb.ToString & "\" & _
                                        rm.GetString("Company_Name") & "\") Then
                    Directory.CreateDirectory(sb.ToString & "\" & _
                         rm.GetString("Company_Name"))
                    sw.WriteLine("Create the Root company folder: " & sb.ToString & "\" & rm.GetString("Company_Name") & Now())
                End If

                ' Existence of the product folder is the only test for a fresh install; an earlier
                ' install that left this folder behind is treated as a re-install.
                If Not Directory.Exists(sb.ToString & "\" & _
                     rm.GetString("Company_Name") & "\" & _
                  rm.GetString("ProductName")) Then
                    sw.WriteLine("Create the " & rm.GetString("ProductName") & " folder NEW INSTALL ASSUMED " & Now())
                    Directory.CreateDirectory(sb.ToString & "\" & _
                         rm.GetString("Company_Name") & "\" & _
                    rm.GetString("ProductName"))
                    CreateDemoQuery = True
                End If

                If Not Directory.Exists(sb.ToString & "\" & _
                  rm.GetString("Company_Name") & "\" & _
                  rm.GetString("ProductName") & "\" & _
                      "Queries") Then
                    sw.WriteLine("Creating " & rm.GetString("ProductName") & " Queries folder " & Now())
                    Directory.CreateDirectory(sb.ToString & "\" & _
                          rm.GetString("Company_Name") & "\" & _
                     rm.GetString("ProductName") & "\" & _
                     "Queries")
                End If

                If CreateDemoQuery = True Then
                    ' fresh install

                    If Not Directory.Exists(sb.ToString & "\" & _
                                  rm.GetString("Company_Name") & "\" & _
                                 rm.GetString("ProductName") & "\" & _
                                     "Queries") Then
                        sw.WriteLine("Create the Queries folder " & Now())

                        Directory.CreateDirectory(sb.ToString & "\" & _
                            rm.GetString("Company_Name") & "\" & _
                        rm.GetString("ProductName") & "\" & _
                        "Queries")
                    End If

                    If Not Directory.Exists(sb.ToString & "\" & _
                                   rm.GetString("Company_Name") & "\" & _
                                  rm.GetString("ProductName") & "\" & _
                                      "Application Data") Then
                        sw.WriteLine("Create the Application Data folder " & Now())

                        Directory.CreateDirectory(sb.ToString & "\" & _
                           rm.GetString("Company_Name") & "\" & _
                       rm.GetString("ProductName") & "\" & _
                      "Application Data")
                    End If

                    If Not Directory.Exists(sb.ToString & "\" & _
                           rm.GetString("Company_Name") & "\" & _
                          rm.GetString("ProductName") & "\" & _
                              "Components") Then
                        sw.WriteLine("Create the Components folder " & Now())

                        Directory.CreateDirectory(sb.ToString & "\" & _
                          rm.GetString("Company_Name") & "\" & _
                        rm.GetString("ProductName") & "\" & _
                        "Components")
                    End If

                    If Not Directory.Exists(sb.ToString & "\" & _
                           rm.GetString("Company_Name") & "\" & _
                          rm.GetString("ProductName") & "\" & _
                              "Samples") Then
                        sw.WriteLine("Create the Samples folder " & Now())

                        Directory.CreateDirectory(sb.ToString & "\" & _
                          rm.GetString("Company_Name") & "\" & _
                        rm.GetString("ProductName") & "\" & _
                        "Samples")
                    End If

                    If Not Directory.Exists(sb.ToString & "\" & _
                          rm.GetString("Company_Name") & "\" & _
                         rm.GetString("ProductName") & "\" & _
                             "Layouts") Then
                        sw.WriteLine("Create the Layouts folder " & Now())

                        Directory.CreateDirectory(sb.ToString & "\" & _
                         rm.GetString("Company_Name") & "\" & _
                       rm.GetString("ProductName") & "\" & _
                       "Layouts")
                    End If

                    sw.WriteLine("Done Creating folders " & Now())


                    ' The INI source path is built without inserting a separator, so it expects
                    ' instloc to end with a backslash.
                    installer = Context.Parameters("instloc") & "Components\EXQL.ini"
                    sw.WriteLine("Attempting to copy exql.ini to Common Documents dir")
                    destfile = sb.ToString & "\" & _
                                    rm.GetString("Company_Name") & "\" & _
                                   rm.GetString("ProductName") & "\" & _
                                       "exql.ini"

                    ' File.Copy without overwrite throws if exql.ini already exists at the
                    ' destination; the Catch then skips every copy that follows.
                    System.IO.File.Copy(installer, destfile)
                    sw.WriteLine("   Copied INI from: " & installer)
                    sw.WriteLine("   Copied INI to: " & destfile)

                    ' Both forms of instloc lead to the same source. "D:\Setup\" and "D:\Setup"
                    ' each give "D:\Setup\Application Data".
                    If Context.Parameters("instloc").EndsWith("\") Then
                        src = Context.Parameters("instloc") & "Application Data"
                    Else
                        src = Context.Parameters("instloc") & "\Application Data"
                    End If

                    dest = sb.ToString & "\" & _
                                    rm.GetString("Company_Name") & "\" & _
                                   rm.GetString("ProductName") & "\" & _
                                       "Application Data"

                    ' Only files directly in the source folder are copied, not subfolders. Each
                    ' copy throws on an existing destination file, which ends the method through
                    ' the Catch.
                    For Each file In Directory.GetFiles(src)

                        tstr = dest
                        ' LastIndexOf keeps the leading separator, so dest needs no separator of
                        ' its own. For example, "C:\Setup\Components\a.dll" adds "\a.dll".
                        tstr = tstr & file.Substring(file.LastIndexOf(Path.DirectorySeparatorChar))

                        If tstr.StartsWith("\") Then
                            tstr = tstr.Replace("\", "")
                        End If
                        sw.WriteLine("   Copying " & file & " To " & tstr)
                        System.IO.File.Copy(file, tstr)
                    Next

                    If Context.Parameters("instloc").EndsWith("\") Then
                        src = Context.Parameters("instloc") & "Components"
                    Else
                        src = Context.Parameters("instloc") & "\Components"
                    End If

                    dest = sb.ToString & "\" & _
                         rm.GetString("Company_Name") & "\" & _
                        rm.GetString("ProductName") & "\" & _
                        "Components"

                    For Each file In Directory.GetFiles(src)

                        tstr = dest
                        tstr = tstr & file.Substring(file.LastIndexOf(Path.DirectorySeparatorChar))

                        If tstr.StartsWith("\") Then
                            tstr = tstr.Replace("\", "")
                        End If
                        sw.WriteLine("   Copying " & file & " To " & tstr)
                        System.IO.File.Copy(file, tstr)
                    Next


                    If Context.Parameters("instloc").EndsWith("\") Then
                        src = Context.Parameters("instloc") & "Samples"
                    Else
                        src = Context.Parameters("instloc") & "\Samples"
                    End If

                    dest = sb.ToString & "\" & _
                                    rm.GetString("Company_Name") & "\" & _
                                   rm.GetString("ProductName") & "\" & _
                                       "Samples"

                    ' ToUpper makes the test case-insensitive, and it matches ".EDQ" anywhere in
                    ' the full path. For example, "D:\Setup\Samples\Demo.edq" goes to Queries,
                    ' while "Chart.xls" stays in Samples.
                    For Each file In Directory.GetFiles(src)
                        If file.ToUpper.Contains(".EDQ") Then
                            dest = sb.ToString & "\" & _
                                       rm.GetString("Company_Name") & "\" & _
                                      rm.GetString("ProductName") & "\" & _
                                          "Queries"
                        Else
                            dest = sb.ToString & "\" & _
                                       rm.GetString("Company_Name") & "\" & _
                                      rm.GetString("ProductName") & "\" & _
                                          "Samples"
                        End If

                        tstr = dest
                        tstr = tstr & file.Substring(file.LastIndexOf(Path.DirectorySeparatorChar))

                        If tstr.StartsWith("\") Then
                            tstr = tstr.Replace("\", "")
                        End If
                        sw.WriteLine("   Copying " & file & " To " & tstr)
                        System.IO.File.Copy(file, tstr)
                    Next

                Else
                    ' re-install

                    If Context.Parameters("instloc").EndsWith("\") Then
                        src = Context.Parameters("instloc") & "Samples"
                    Else
                        src = Context.Parameters("instloc") & "\Samples"
                    End If

                    dest = sb.ToString & "\" & _
                                rm.GetString("Company_Name") & "\" & _
                               rm.GetString("ProductName") & "\" & _
                                   "Samples"

                    For Each D As String In Directory.GetFiles(src)

                        If D.ToUpper.Contains(".EDQ") Then
                            dest = sb.ToString & "\" & _
                                       rm.GetString("Company_Name") & "\" & _
                                      rm.GetString("ProductName") & "\" & _
                                          "Queries"
                        Else
                            dest = sb.ToString & "\" & _
                                       rm.GetString("Company_Name") & "\" & _
                                      rm.GetString("ProductName") & "\" & _
                                          "Samples"
                        End If

                        tstr = dest
                        tstr = tstr & D.Substring(D.LastIndexOf(Path.DirectorySeparatorChar))

                        If tstr.StartsWith("\") Then
                            tstr = tstr.Replace("\", "")
                        End If
                        sw.WriteLine("   Copying " & D & " To " & tstr)
                        ' The Exists guard lets the step run again safely. The "Copying" line is
                        ' still logged even when the copy is skipped.
                        If Not System.IO.File.Exists(tstr) Then System.IO.File.Copy(D, tstr)
                    Next

                    If Context.Parameters("instloc").EndsWith("\") Then
                        src = Context.Parameters("instloc") & "Application Data"
                    Else
                        src = Context.Parameters("instloc") & "\Application Data"
                    End If

                    dest = sb.ToString & "\" & _
                                    rm.GetString("Company_Name") & "\" & _
                                   rm.GetString("ProductName") & "\" & _
                                       "Application Data"

                    For Each D As String In Directory.GetFiles(src)

                        If D.ToUpper.Contains(".REPX") Then
                            dest = sb.ToString & "\" & _
                                       rm.GetString("Company_Name") & "\" & _
                                      rm.GetString("ProductName") & "\" & _
                                          "Application Data"
                        End If


                        tstr = dest
                        tstr = tstr & D.Substring(D.LastIndexOf(Path.DirectorySeparatorChar))

                        If tstr.StartsWith("\") Then
                            tstr = tstr.Replace("\", "")
                        End If
                        sw.WriteLine("   Copying " & D & " To " & tstr)
                        If Not System.IO.File.Exists(tstr) Then System.IO.File.Copy(D, tstr)
                    Next

                    ' This log line is written only after a re-install; the fresh-install branch
                    ' logs its own completion at the folder step.
                    sw.WriteLine("Folder structure exist not considered new install in sub CreateDirStructure:  " & Now())

                End If


            End If

        Catch ex As Exception
            ' Only a message box and a log line result; the method returns normally, and any
            ' folders or files done so far remain.
            MsgBox("error " & ex.Message)
            sw.WriteLine("  EXCEPTION in CreateDirStructure " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Step order matters here. The INI existence checks must run before CreateDirStructure,
    ''' because a fresh install copies exql.ini into exactly the path those checks test. The log
    ''' must also stay open until LoadAddin and UpdatePersonalSettings have run.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As IDictionary)
        ' The base Install runs first so that its own state saving is done before any custom work.
        MyBase.Install(stateSaver)
        ' Mono's installutil sets no Context and passes on no parameters: take /instloc= from its command line.
        If Context Is Nothing Then
            Context = New InstallContext
            For Each arg As String In Environment.GetCommandLineArgs()
                If arg.StartsWith("/instloc=") Then Context.Parameters("instloc") = arg.Substring(9)
            Next
        End If
        Dim xla As String
        Dim osMajorVersion As Integer
        Dim windowsIniPath As String
        Dim ver As String
        Dim tStr As String
        Dim eversion As Version
        Dim destfile As String

        Try

            ' Call shell script to copy fies
            ' and Register COM
            ' and addin etc
            GetPublicDocumentsPath()
            ' Some basic set up for this script.
            eversion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version

            ver = "V" & eversion.Major & "R" & eversion.Minor & "M" & eversion.Build

            ' Each run starts a fresh log. The path is concatenated directly, so the log lands
            ' inside instloc only when instloc ends with a backslash.
            If File.Exists(Context.Parameters("instloc") & "InstallLog.txt") Then File.Delete(Context.Parameters("instloc") & "InstallLog.txt")
            sw = New StreamWriter(Context.Parameters("instloc") & "InstallLog.txt")

            sw.WriteLine("Installation Started: " & Now())
            sw.WriteLine("  Version:  " & ver)

            EXQLIni = New ExqlINIFile

            windowsIniPath = Environment.SystemDirectory

            ' Takes the parent of the system folder. "C:\Windows\System32" gives
            ' "C:\Windows\EXQL.INI", and Math.Max keeps the cut at 0 when no backslash is found,
            ' giving "\EXQL.INI".
            windowsIniPath = windowsIniPath.Substring(0, Math.Max(0, windowsIniPath.LastIndexOf("\"))) & "\EXQL.INI"

            ' Both branches yield the same path whether or not the stored path ends in "\", for
            ' example "C:\Users\Public\Documents\<company>\<product>\exql.ini". xla holds this INI
            ' path until the add-in step reuses the variable.
            If GlobalRefs.PublicDocumentsPath.EndsWith("\") Then
                xla = GlobalRefs.PublicDocumentsPath + rm.GetString("Company_Name") & "\" _
               + rm.GetString("ProductName") & "\exql.ini"
            Else
                xla = GlobalRefs.PublicDocumentsPath + "\" + rm.GetString("Company_Name") & "\" _
               + rm.GetString("ProductName") & "\exql.ini"
            End If

            ' The number before the first dot of OSVersion is read, so "6.1.7601" gives 6. A value of 6
            ' or more is treated as Vista or later.
            osMajorVersion = CInt(My.Computer.Info.OSVersion.Split("."c)(0))

            ' Neither INI exists only on a first install. There, an OS major version below 6 sets
            ' xpNew, which later rewrites the INI folder settings.
            If (Not File.Exists(xla)) Then
                If (Not File.Exists(windowsIniPath)) Then
                    If osMajorVersion >= 6 Then
                        sw.WriteLine("Appears to be NEW Vista install")
                        xpNew = False
                    Else
                        sw.WriteLine("Appears to be NEW XP install")
                        xpNew = True
                        ' for singleusers program files will be used as the "documents" folder
                        ' for mulitusers singleusers common user application data will be used 
                        ' for xpNew we will pick a path for the company and product and install into that path.
                    End If
                End If
            End If

            ' On a fresh install this creates the tree and copies exql.ini into the xla location,
            ' so the existence checks below then find it.
            CreateDirStructure(sw)

            If osMajorVersion >= 6 Then
                sw.WriteLine("Appears to be Vista not moving any old ini file anywhere")
            Else
                sw.WriteLine("Appears to be non-Vista not moving any old ini file anywhere")
                sw.WriteLine("Looking for Old INI File at Location : " & xla)

                ' Migration runs only on the older-OS branch and only when the public INI is still
                ' absent after CreateDirStructure.
                If (Not File.Exists(xla)) Then
                    sw.WriteLine("Old INI File does not exist at Location : " & xla)
                    sw.WriteLine("Looking for Old INI File at : " & windowsIniPath)

                    If File.Exists(windowsIniPath) Then
                        sw.WriteLine("INI File found at : " & windowsIniPath)
                        Try
                            ' ini file found at old location so copy it to new location for the non-vista folder multiuser - right XP
                            sw.WriteLine("Non Vista Machine")
                            sw.WriteLine("   INI File found at Location : " & windowsIniPath)
                            sw.WriteLine("   Copy old ini File to new public Location : " & GlobalRefs.PublicDocumentsPath)
                            ' The legacy INI is moved only when the product folder exists;
                            ' otherwise the block does nothing, and the seeding step below
                            ' supplies a fresh copy.
                            If Directory.Exists(GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" _
                              & rm.GetString("ProductName")) Then
                                sw.WriteLine("   Found Public folder for destination " & Now())
                                tStr = windowsIniPath
                                xla = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" _
                                        & rm.GetString("ProductName") & "\exql.ini"
                                ' The copy overwrites, so the legacy settings replace anything at
                                ' the public path.
                                File.Copy(tStr, xla, True)

                                sw.WriteLine("    INI Copied from " & tStr)
                                sw.WriteLine("    INI Copied to   " & xla)

                                ' Only a legacy INI on a path starting with "C" is backed up and
                                ' removed; on any other drive it stays where it is.
                                If tStr.ToUpper.StartsWith("C") Then
                                    destfile = Environment.SystemDirectory
                                    ' The index comes from windowsIniPath, not destfile. Both
                                    ' begin with the same Windows folder, so the cut falls at the
                                    ' system directory's last backslash. C:\Windows\System32 gives
                                    ' C:\Windows\EXQL_Backup.INI.
                                    destfile = destfile.Substring(0, windowsIniPath.LastIndexOf("\")) & "\EXQL_Backup.INI"

                                    sw.WriteLine("    Backup and Delete INI from old location " & tStr)
                                    File.Copy(tStr, destfile, True)
                                    ' The delete comes after the backup copy, so the settings
                                    ' still exist in one place if the delete fails.
                                    File.Delete(tStr)
                                    sw.WriteLine("    INI deleted   ")


                                Else
                                    sw.WriteLine("    Original INI left intact")

                                End If

                                sw.WriteLine(" ")
                            End If

                        Catch ex As Exception
                            ' This inner Catch keeps migration errors out of the outer handler, so
                            ' the install continues and the seeding step can still supply an INI.
                            sw.WriteLine("***  Error in ini file copy  : " & ex.Message)
                        End Try
                    Else
                        ' With no INI in either place on an older OS, the install counts as new
                        ' and xpNew makes the folder rewrite below happen.
                        xpNew = True
                    End If
                Else
                    If xpNew Then
                        sw.WriteLine("New non-Vista installation")
                    Else

                        sw.WriteLine("Non-Vista upgrade. INI File found at: " & xla)
                    End If
                End If
            End If
            ' Vista: if until file exists, then copy the file
            ' XPNew
            If Not File.Exists(xla) Then
                sw.WriteLine("No Previous INI File found in public folders")
                tStr = Context.Parameters("instloc") & "Components\EXQL.ini"
                sw.WriteLine("Attempting to copy exql.ini to public folder")
                File.Copy(tStr, xla)

                sw.WriteLine("   Copied INI from: " & tStr)
                sw.WriteLine("   Copied INI to: " & xla)

            End If

            ' LoadINI reads the path from JalveMex's own global.
            JalveMex.GlobalDefResults.gPublicDocumentsPath = GlobalRefs.PublicDocumentsPath
            ' Both rewrite blocks set the same three paths, so both may run without conflict; each
            ' one reloads the INI before saving.
            If xpNew Then
                EXQLIni.LoadINI()

                ' XP single user installs
                ' Since we are kinda moving files now on updates, we'll change the INI to follow suit

                EXQLIni.DefaultFolderForEDQs = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                    "\" & rm.GetString("ProductName") & "\" & "Queries"
                EXQLIni.ExqlMast = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                   "\" & rm.GetString("ProductName") & _
                     "\" & "Application Data"
                EXQLIni.LayoutRoot = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                   "\" & rm.GetString("ProductName") & _
                   "\" & "Application Data"
                EXQLIni.SaveINI()

            End If

            ' Contains is case-sensitive. For every company name without "Global", the INI folder
            ' settings are reset to the public folders on every install, upgrades included.
            If Not rm.GetString("Company_Name").Contains("Global") Then
                EXQLIni.LoadINI()

                EXQLIni.DefaultFolderForEDQs = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                    "\" & rm.GetString("ProductName") & "\" & "Queries"
                EXQLIni.ExqlMast = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                   "\" & rm.GetString("ProductName") & _
                     "\" & "Application Data"
                EXQLIni.LayoutRoot = GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
                   "\" & rm.GetString("ProductName") & _
                   "\" & "Application Data"
                EXQLIni.SaveINI()
            End If

            sw.WriteLine("Adding OnlineTimeout setting to INI file")
            ' The INI is reloaded so that the check below sees the values just saved by the blocks
            ' above.
            EXQLIni.LoadINI()

            ' Only an empty timeout gets the default of "5"; any value the user already set is
            ' kept.
            If EXQLIni.OnlineTimeout.Length < 1 Then
                EXQLIni.OnlineTimeout = "5"
                EXQLIni.SaveINI()
            End If


            sw.WriteLine(" ")
            Try
                sw.WriteLine("Finding Registry Key for Microsoft Excel Addins location")

                ' The default value is cut at its last backslash to get Excel's folder. For
                ' example, ...\Office14\EXCEL.EXE leads to ...\Office14\Library\JalveMex.xla.
                Dim myReg1 As RegistryKey = _
                Registry.LocalMachine.OpenSubKey("Software\Classes\ExcelWorksheet\Protocol\StdFileEditing\Server")
                ' GetValue("") reads the key's default value, which is the path of the Excel
                ' executable that the next lines cut to its folder.
                Dim sKey As String = myReg1.GetValue("")
                myReg1.Close()

                sw.WriteLine("Tstr = " & sKey)
                sKey = sKey.Substring(0, sKey.LastIndexOf("\"))

                tStr = Context.Parameters("instloc") & "JalveMex.xla"
                xla = sKey & "\Library\JalveMex.xla"

                sw.WriteLine("Trying to install XLA Src=" & tStr)
                sw.WriteLine("  Dest=" & xla)

                ' The delete before the copy is logged separately; the copy itself also
                ' overwrites.
                If File.Exists(xla) Then

                    sw.WriteLine("Attempting to delete: " & xla)
                    File.Delete(xla)
                    sw.WriteLine("   Old XLA Deleted from : " & xla)
                End If
                sw.WriteLine(" ")

                sw.WriteLine("Attempting to Copy XLA: " & tStr)
                ' xla now names the add-in destination instead of the INI, and LoadAddin later
                ' receives this value.
                File.Copy(tStr, xla, True)
                sw.WriteLine("   New XLA Copied to : " & xla)
                sw.WriteLine(" ")
            Catch Ex As Exception

                ' A failure only adds the exception message and both paths to the log, and
                ' installation continues with type library registration.
                sw.WriteLine("Exception caught in copying XLA from " & Ex.Message)
                sw.WriteLine(tStr)
                sw.WriteLine("TO" & xla)

            End Try

            'register type library. 
            Try
                sw.WriteLine("Registering type library for " & rm.GetString("ProductName") & "...", TraceEventType.Information)

                Dim strFramework As String
                strFramework = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
                ' Builds the regasm path under the Windows folder's Microsoft.NET directory,
                ' cutting the system folder in the same way as windowsIniPath.
                strFramework = strFramework.Substring(0, Math.Max(0, strFramework.LastIndexOf("\"))) & "\Microsoft.NET\Framework\v2.0.50727\regasm.exe"

                Dim SourcePath, DestPath As String
                SourcePath = Context.Parameters("instloc") & "JalveMex.dll"
                DestPath = Context.Parameters("instloc") & "JalveMex.tlb"

                sw.WriteLine("  Source: " & SourcePath)
                sw.WriteLine("  DestPath: " & DestPath)
                sw.WriteLine("  strFramework: " & strFramework)

                ' Every path is wrapped in quotes so spaces survive. Shell runs regasm hidden and
                ' waits up to 100000 milliseconds. Its exit code is not checked, so only a failure
                ' to start reaches the Catch.
                Shell("""" & strFramework & """ """ & SourcePath & """ /tlb:""" & DestPath & """", AppWinStyle.Hide, True, 100000)

            Catch ex As Exception
                sw.WriteLine("Error running Regasm " & ex.Message)
            End Try

            ' The welcome dialog appears only for company names containing "Global". A Yes answer
            ' throws "Rollback", which the outer Catch turns into the cancellation exception that
            ' aborts the install.
            If rm.GetString("Company_Name").Contains("Global") Then
                Dim welcome As ED_Welcome.frmWelcome = New ED_Welcome.frmWelcome

                If welcome.ShowDialog = DialogResult.Yes Then
                    Throw New Exception("Rollback")
                End If

            End If

            ' LoadAddin starts Excel through COM only to read its version. CloseExcel then kills
            ' every process named excel, including that one and any the user had open, before the
            ' settings files are rewritten.
            LoadAddin(xla)
            CloseExcel()
            UpdatePersonalSettings()

            sw.WriteLine("Installation completed   AT " & Now())
            sw.Close()

        Catch ex As Exception
            ' The exact message text is what separates a user cancellation from other errors. Only
            ' a cancellation leaves Install with an exception; every other error is logged and the
            ' install is treated as successful.
            If ex.Message = "Rollback" Then
                sw.Close()
                Throw New Exception("Installation was cancelled by user.")
            End If
            sw.WriteLine("Error in installation  : " & ex.Message)
            sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Kill ends each process immediately without letting it save or prompt; Install's error
    ''' handler logs any failure.
    ''' </summary>
    Private Sub CloseExcel()
        Dim excel As System.Diagnostics.Process
        For Each excel In System.Diagnostics.Process.GetProcessesByName("excel")
            excel.Kill()
        Next
    End Sub

    ''' <summary>
    ''' Registers the add-in for the current user. Excel's COM Version string, such as "14.0",
    ''' chooses the registry branch, and the add-in path is written into the first free OPEN value
    ''' under Excel's Options key. It writes nothing when Options is missing or when a value already
    ''' names the add-in.
    ''' </summary>
    Private Sub LoadAddin(ByVal xla As String)
        ' In the user options, look for the key.
        ' and make the Add-in work
        Dim temp As RegistryKey
        Dim key, tmp2 As String
        Dim keyFound As Boolean = False
        ' Late binding through Object lets Version be read without compile-time references to
        ' Excel's types.
        Dim xlApp As Object = Nothing

        xlApp = CreateObject("Excel.Application") ' start Excel.
        sw.WriteLine("Loading addin registry - HKEY_CURRENT_USER\Software\Microsoft\Office\" & xlApp.Version & "\Excel\Options")
        key = "OPEN"
        ' The key is opened writable, although this loop only reads subkey names.
        temp = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & xlApp.Version & "\Excel", True)

        For i As Integer = 0 To temp.SubKeyCount - 1
            ' Key names are case-insensitive (Mono's registry gives them in lower case).
            If temp.GetSubKeyNames()(i).ToUpper = "OPTIONS" Then
                sw.WriteLine("   RegKey found: " & temp.GetSubKeyNames()(i))
                keyFound = True
                Exit For
            End If
        Next
        temp.Close()

        If keyFound Then
            tmp2 = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & xlApp.Version & "\Excel", "Options", Nothing)

            ' This tries OPEN, then OPEN1 to OPEN10, eleven names in all. The first name with no
            ' value receives the add-in path, and a value already naming JALVEMEX stops the
            ' search. If all eleven hold other add-ins, nothing is written.
            For i As Integer = 0 To 10
                If i > 0 Then
                    key = "OPEN" & i
                End If
                tmp2 = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & xlApp.Version & "\Excel\Options", key, Nothing)

                ' A missing value comes back as Nothing, and that marks a free slot.
                If tmp2 Is Nothing Then
                    temp = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & xlApp.version & "\Excel\Options", True)
                    ' The value is the path wrapped in double quotes.
                    temp.SetValue(key, ControlChars.Quote & xla & ControlChars.Quote, RegistryValueKind.String)

                    sw.WriteLine("   Create jalvemex subkey: " & temp.ToString)
                    sw.WriteLine("     Key: " & key)
                    temp.Close()

                    ' Dropping the reference does not close Excel; CloseExcel in Install ends that
                    ' process afterwards.
                    xlApp = Nothing
                    Exit For
                End If

                ' ToUpper makes the match case-insensitive, so a path in any casing of the
                ' add-in's name counts as already registered.
                If tmp2.ToUpper.Contains("JALVEMEX") Then
                    sw.WriteLine("   Existing jalvemex found: Key: " & key & " Value: " & tmp2)
                    Exit For
                End If
            Next
            xlApp = Nothing

        Else
            ' Without an Options key no registry value is written; the user is told to enable the
            ' add-in by hand, and installation continues.
            MsgBox("Could not enable add-in. You will need to enable the add-in manually.", MsgBoxStyle.Information, _
                         rm.GetString("ProductName") & " Setup")
            xlApp = Nothing
        End If



    End Sub

    ''' <summary>
    ''' Rewrites every settings file in the top level of the product folder whose name contains
    ''' "_PersonalSettings" (case-sensitive), not in subfolders. Each file is loaded as
    ''' PersonalSettings, given a fixed OnlineWebLocation and saved back over itself, while other
    ''' settings are kept. Any error propagates to Install, which logs it.
    ''' </summary>
    Public Sub UpdatePersonalSettings()
        For Each settingfile As String In Directory.GetFiles(GlobalRefs.PublicDocumentsPath & "\" & rm.GetString("Company_Name") & _
         "\" & rm.GetString("ProductName"))
            If settingfile.Contains("_PersonalSettings") Then
                sw.WriteLine("Updating " & settingfile)

                ' SerializableData.Load is given the file and the target type; its result is used
                ' as PersonalSettings directly.
                Dim myPrefs As PersonalSettings = SerializableData.Load(settingfile, GetType(PersonalSettings))
                myPrefs.OnlineWebLocation = "http://www.online-host.example/library/"

                ' Saving to the same path replaces the file that was just read.
                myPrefs.Save(settingfile)
            End If
        Next

    End Sub
End Class
