' Finds an installed reader from its registry install path, then either opens a client's PDF files
' in a viewer form or prints each file by launching the reader executable once per copy. The
' constructor runs the version probe, which fills the version, settings-key and install-directory
' fields and writes per-user print settings for the version it finds. Executer is the usual entry
' point: it kills running reader processes, then LancerFormulaire chooses between viewing and
' printing. Dispose also kills reader processes before the base disposal.
#Region "Imports"

Imports System.IO
Imports RalneVik.Dialogues
Imports System.Windows.Forms
Imports RalneVik.Erreurs

#End Region

Namespace AlsaLor.Impressions

#Region "Classe"
<System.Runtime.InteropServices.ComVisible(True), _
System.Runtime.InteropServices.Guid("40B2C61A-914E-4C7C-83B9-62417603B6A1"), _
System.Runtime.InteropServices.ProgId("AlsaLor.Impressions.PDF.1.5")> _
Partial Public Class PDF
  Inherits Commun

#Region "Variables privées"
  ''' <summary>
  ''' Process name without extension, as Process.GetProcessesByName expects; every process with this
  ''' name is killed, not only ones this class started.
  ''' </summary>
  Private _NomProcess As String = "AcroRd32"
  Private _NomExecutable As String = "AcroRd32.exe"
  Private _RepertoireAcrobat As String = ""
  Private _VersionAcrobatClient As String = ""
  ''' <summary>
  ''' Install-path keys, read first under CurrentUser and then under LocalMachine.
  ''' </summary>
  Private _RegistreAcrobat7_InstallPath As String = "Software\Adobe\Acrobat Reader\7.0\InstallPath"
  Private _RegistreAcrobat8_InstallPath As String = "Software\Adobe\Acrobat Reader\8.0\InstallPath"
  Private _RegistreAcrobat9_InstallPath As String = "Software\Adobe\Acrobat Reader\9.0\InstallPath"
  Private _RegistreAcrobat10_InstallPath As String = "Software\Adobe\Acrobat Reader\10.0\InstallPath"
  Private _RegistreAcrobat11_InstallPath As String = "Software\Adobe\Acrobat Reader\11.0\InstallPath"
  Private _RegistreAcrobat7_AVGeneral As String = "Software\Adobe\Acrobat Reader\7.0\AVGeneral"
  Private _RegistreAcrobat8_AVGeneral As String = "Software\Adobe\Acrobat Reader\8.0\AVGeneral"
  Private _RegistreAcrobat9_AVGeneral As String = "Software\Adobe\Acrobat Reader\9.0\AVGeneral"
  Private _RegistreAcrobat10_AVGeneral As String = "Software\Adobe\Acrobat Reader\10.0\AVGeneral"
  Private _RegistreAcrobat11_AVGeneral As String = "Software\Adobe\Acrobat Reader\11.0\AVGeneral"
  ''' <summary>
  ''' LocalMachine policy key, touched only when version 11.0 is chosen, so writing it needs write
  ''' access to that hive.
  ''' </summary>
  Private _RegistreAcrobat11_FeatureLockdown As String = "SOFTWARE\Policies\Adobe\Acrobat Reader\11.0\FeatureLockdown\cServices"
  ''' <summary>
  ''' Holds the install directory read from the registry, to which _NomExecutable is appended; empty
  ''' means the probed version was rejected.
  ''' </summary>
  Private _ExecutableClientAcrobat As String = ""
  ''' <summary>
  ''' Settings key of the version being probed or chosen; empty when no version was found, which
  ''' disables every settings write.
  ''' </summary>
  Private _RegistreAcrobat_AVGeneral As String = ""

  ''' <summary>
  ''' Default switch passed after /p, with spaces on both sides; LancerImpressions clears it for
  ''' good once a print dialog is wanted.
  ''' </summary>
  Private _ParamImpression As String = " /h "
#End Region

#Region "Constructeurs"
  ''' <summary>
  ''' Construction probes the registry, may write per-user keys and may show an error box, so it has
  ''' side effects beyond the object.
  ''' </summary>
  Public Sub New()
    RepertoireAcrobat = ChoisirAcrobatAUtiliser()
  End Sub
#End Region

#Region "Déstructeurs"
  ''' <summary>
  ''' Reader processes are killed first so no launched print job keeps running past the object.
  ''' </summary>
  Public Overrides Sub Dispose()
    TerminerProcessAcrobat()
    Disposer(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#Region "Méthodes Publiques"
  ''' <summary>
  ''' Killing any open reader first keeps launches from reusing an instance left by an earlier run.
  ''' </summary>
  Public Sub Executer()
    TerminerProcessAcrobat()
    LancerFormulaire()
  End Sub

  Public Sub LancerImpressions()
    ' Clearing the switch drops it from every later command line of this instance, because nothing
    ' restores it.
    If ShowDialogImpression Then
      ParamImpression = ""
    End If
    Dim IndexFichier As Integer
    Dim IndexCopie As Short
    Dim CheminFichier As String
    For IndexFichier = 0 To Fichiers.Nombre - 1
      ' Slashes in the client directory become backslashes; the folder is appended with no
      ' separator, then a backslash and the file name.
      CheminFichier = RepertoireClient.Replace("/", "\") & RepertoireClientDossier & "\" & Fichiers.Item(IndexFichier).Nom
      ' A path with invalid characters is skipped silently, so none of its copies print, yet the
      ' audit below still runs.
      If CheminFichier.IndexOfAny(Path.GetInvalidPathChars()) >= 0 Then
        Continue For
      End If
      ' One reader launch per copy; Copies 3 launches the same command three times.
      For IndexCopie = 1 To Fichiers.Item(IndexFichier).Copies
        ' Shell does not wait, so launches overlap and return before printing ends; the command is
        ' the quoted executable, /p, the switch, then the quoted file.
        Shell("""" & RepertoireAcrobat & "\" & NomExecutable & """ /p " & ParamImpression & """" & CheminFichier & """", AppWinStyle.MinimizedNoFocus, False)
      Next
    Next
    ' Called once after all launches are started, not after printing completes.
    AuditerImpression()
  End Sub

  Public Sub TerminerProcessAcrobat()
    Dim Processus() As Process
    Dim Pro As Process
    Try
      ' Any failure here, including a kill refused on another user's process, is swallowed, so the
      ' method never throws.
      Processus = Process.GetProcessesByName(NomProcess)
      If Processus.Length > 0 Then
        For Each Pro In Processus
          Pro.Kill()
          Pro.Dispose()
        Next
        ' The pause runs only when something was killed, giving the processes time to exit before
        ' a new launch.
        Attendre(1.5)
      End If
    Catch ex As Exception

    End Try

  End Sub

  Public Sub AffecterCleRegistre()
    CreerCleRegistre_AVGeneral_CurrentUser()
  End Sub

  Public Sub CreerCleRegistre_AVGeneral_CurrentUser()
    Const xChaine__iprintScaling As String = "iprintScaling"
    Const xChaine__bBrowserDisplayInReadMode As String = "bBrowserDisplayInReadMode"

    Dim xChaine__1 As String = "1"
    Dim xChaine__0 As String = "0"

    ' Empty when no version was found, and then nothing is written.
    If Not _RegistreAcrobat_AVGeneral = "" Then
      ' Opening for write returns Nothing when the key is absent, so it is created; each SetValue
      ' reopens it.
      If My.Computer.Registry.CurrentUser.OpenSubKey(_RegistreAcrobat_AVGeneral, True) Is Nothing Then
        My.Computer.Registry.CurrentUser.CreateSubKey(_RegistreAcrobat_AVGeneral)
      End If
      My.Computer.Registry.CurrentUser.OpenSubKey(_RegistreAcrobat_AVGeneral, True).SetValue(xChaine__iprintScaling, xChaine__1, Microsoft.Win32.RegistryValueKind.DWord)
      ' The read-mode value is written only for 10.0 and 11.0; scaling is written for every found
      ' version.
      If _VersionAcrobatClient = "10.0" Or _VersionAcrobatClient = "11.0" Then
        My.Computer.Registry.CurrentUser.OpenSubKey(_RegistreAcrobat_AVGeneral, True).SetValue(xChaine__bBrowserDisplayInReadMode, xChaine__0, Microsoft.Win32.RegistryValueKind.DWord)
      End If
      If _VersionAcrobatClient = "11.0" Then
        ' Called outside any handler, so a denied write to LocalMachine propagates to the caller,
        ' the constructor included.
        ModificationRegistreAcrobatReader11()
      End If

    End If
  End Sub

  ''' <summary>
  ''' Leaves each of three policy values as a DWord equal to its earlier value, or "0" when it was
  ''' absent: bEnableSignPane absent is written 0 twice, and an existing 1 is written 1 and then 1
  ''' again.
  ''' </summary>
  Private Sub ModificationRegistreAcrobatReader11()
    Dim bEnableEchoSignDetection, bEnableEchoSignDetection_Sauvegarde, bEnableSignPane_Sauvegarde, bEnableFillSig_Sauvegarde As String
    Dim bEnableSignPane, bEnableFillSig As String

    bEnableEchoSignDetection = "0"
    bEnableEchoSignDetection_Sauvegarde = "0"
    bEnableSignPane_Sauvegarde = "0"
    bEnableFillSig_Sauvegarde = "0"
    bEnableSignPane = "0"
    bEnableFillSig = "0"

    ' Opening with write access returns Nothing when the key is absent, so it is created first.
    If My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True) Is Nothing Then
      My.Computer.Registry.LocalMachine.CreateSubKey(_RegistreAcrobat11_FeatureLockdown)
    End If

    If Not My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableEchoSignDetection") Is Nothing Then
      bEnableEchoSignDetection = My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableEchoSignDetection")
      bEnableEchoSignDetection_Sauvegarde = bEnableEchoSignDetection
    End If
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableEchoSignDetection", bEnableEchoSignDetection, Microsoft.Win32.RegistryValueKind.DWord)

    If Not My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableSignPane") Is Nothing Then
      bEnableSignPane = My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableSignPane")
      bEnableSignPane_Sauvegarde = bEnableSignPane
    End If
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableSignPane", bEnableSignPane, Microsoft.Win32.RegistryValueKind.DWord)

    If Not My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableFillSig") Is Nothing Then
      bEnableFillSig = My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown).GetValue("bEnableFillSig")
      bEnableFillSig_Sauvegarde = bEnableFillSig
    End If
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableFillSig", bEnableFillSig, Microsoft.Win32.RegistryValueKind.DWord)

    ' Saved values are written back, equal to what was written just above.
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableEchoSignDetection", bEnableEchoSignDetection_Sauvegarde, Microsoft.Win32.RegistryValueKind.DWord)
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableSignPane", bEnableSignPane_Sauvegarde, Microsoft.Win32.RegistryValueKind.DWord)
    My.Computer.Registry.LocalMachine.OpenSubKey(_RegistreAcrobat11_FeatureLockdown, True).SetValue("bEnableFillSig", bEnableFillSig_Sauvegarde, Microsoft.Win32.RegistryValueKind.DWord)
  End Sub

#End Region

#Region "Méthodes privées"
  ''' <summary>
  ''' With no files an error box is shown; when RecupererFichiers fails nothing happens; visible
  ''' mode opens only the first file, otherwise printing runs only when Imprimer is set.
  ''' </summary>
  Private Sub LancerFormulaire()
    If Fichiers.Nombre > 0 Then
      If RecupererFichiers() Then
        If Visible Then
          Dim FormulairePdf As New FormulairePDF(Me)
          ' This path joins parts with forward slashes, unlike the backslash path built for
          ' printing.
          FormulairePdf.OuvrirFichier(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers.Item(0).Nom)
          FormulairePdf.Show()
          AuditerConsultation()
        Else
          If Imprimer Then
            LancerImpressions()
          End If
        End If
      End If
    Else
      MessageBox.Show(Erreurs.Acrobat.Ouverture.Message, Erreurs.Acrobat.Ouverture.Titre, Erreurs.Acrobat.Ouverture.Boutons, Erreurs.Acrobat.Ouverture.Icone)
    End If
  End Sub

  ''' <summary>
  ''' The dialog is always created and disposed, but shown only when DialogueImpression is set;
  ''' otherwise the result is OK.
  ''' </summary>
  Public Function DebuterImpressions() As DialogResult
    Dim FormEtatImpression As New RalneVik.Dialogues.Impression(Fichiers)
    Dim _DialogResult As DialogResult = DialogResult.OK
    If DialogueImpression Then
      _DialogResult = FormEtatImpression.ShowDialog
    End If
    FormEtatImpression.Dispose()
    Return _DialogResult
  End Function

  ''' <summary>
  ''' Probes versions in the order 9, 11, 10, 8, 7 and stops at the first whose install directory
  ''' holds the executable; it returns that directory.
  ''' </summary>
  Private Function ChoisirAcrobatAUtiliser()
    ' Version and settings key are set before each probe because EvaluerVersionAcrobat writes
    ' settings for them when the probe succeeds.
    _VersionAcrobatClient = "9.0"
    _RegistreAcrobat_AVGeneral = _RegistreAcrobat9_AVGeneral
    EvaluerVersionAcrobat(_RegistreAcrobat9_InstallPath)
    If Trim(_ExecutableClientAcrobat) = "" Then
      _VersionAcrobatClient = "11.0"
      _RegistreAcrobat_AVGeneral = _RegistreAcrobat11_AVGeneral
      EvaluerVersionAcrobat(_RegistreAcrobat11_InstallPath)
      If Trim(_ExecutableClientAcrobat) = "" Then
        _VersionAcrobatClient = "10.0"
        _RegistreAcrobat_AVGeneral = _RegistreAcrobat10_AVGeneral
        EvaluerVersionAcrobat(_RegistreAcrobat10_InstallPath)
        If Trim(_ExecutableClientAcrobat) = "" Then
          _VersionAcrobatClient = "8.0"
          _RegistreAcrobat_AVGeneral = _RegistreAcrobat8_AVGeneral
          EvaluerVersionAcrobat(_RegistreAcrobat8_InstallPath)
          If Trim(_ExecutableClientAcrobat) = "" Then
            _VersionAcrobatClient = "7.0"
            _RegistreAcrobat_AVGeneral = _RegistreAcrobat7_AVGeneral
            EvaluerVersionAcrobat(_RegistreAcrobat7_InstallPath)
          End If
        End If
      End If
    End If
    If _ExecutableClientAcrobat = "" Then
      _VersionAcrobatClient = ""
      _RegistreAcrobat_AVGeneral = ""
      _ExecutableClientAcrobat = ""
      Try
        Err.Raise(0, Nothing, "")
      Catch ex As Exception
        ' Whatever the raise throws is caught here, so the outcome is this message box and empty
        ' version fields.
        MessageBox.Show("Aucune version d'Acrobat Reader supportée par la composante AlsaLorRapport est installée sur ce poste." & vbCrLf & "Les versions supportées sont : Acrobat Reader 7, 8, 9, 10 et 11.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End If
    ' Derived numbers: "11.0" gives 35 and 22, "8.0" gives 23 and 15, "9.0" or "10.0" gives 35 and
    ' 20, and no version found gives 23 and 5.
    VersionActive = New ParametresVersionAdobe(_VersionAcrobatClient, _RegistreAcrobat_AVGeneral, "", "", _ExecutableClientAcrobat,
      If(_VersionAcrobatClient = "9.0" Or _VersionAcrobatClient = "10.0" Or _VersionAcrobatClient = "11.0", 35, 23),
      If(_VersionAcrobatClient = "8.0", 15, If(_VersionAcrobatClient = "9.0" Or _VersionAcrobatClient = "10.0", 20, If(_VersionAcrobatClient = "11.0", 22, 5))))
    Return _ExecutableClientAcrobat
  End Function

  ''' <summary>
  ''' A missing key makes Cle Nothing and a missing value makes GetValue return Nothing; either
  ''' throws inside the Try and leaves the field empty.
  ''' </summary>
  Private Sub EvaluerVersionAcrobat(ByVal strInstallPath As String)
    Dim xNomValeur As String = ""
    Try
      Using Cle As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(strInstallPath, False)
        _ExecutableClientAcrobat = Cle.GetValue(xNomValeur).ToString
      End Using
    Catch ex As Exception
      _ExecutableClientAcrobat = ""
    End Try

    If _ExecutableClientAcrobat = "" Then
      Try
        Using Cle As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(strInstallPath, False)
          _ExecutableClientAcrobat = Cle.GetValue(xNomValeur).ToString
        End Using
      Catch ex As Exception
        _ExecutableClientAcrobat = ""
      End Try
    End If

    ' A found directory is kept only if the executable exists there, and settings are written only
    ' then.
    If Not _ExecutableClientAcrobat = "" Then
      If AcrobatExecutableExiste() Then
        CreerCleRegistre_AVGeneral_CurrentUser()
      Else
        _ExecutableClientAcrobat = ""
      End If
    End If
  End Sub

  ''' <summary>
  ''' Any failure, such as a malformed path, counts as not found.
  ''' </summary>
  Private Function AcrobatExecutableExiste() As Boolean
    Try
      AcrobatExecutableExiste = IO.File.Exists(_ExecutableClientAcrobat & "\" & _NomExecutable)
    Catch ex As Exception
      AcrobatExecutableExiste = False
    End Try

  End Function
#End Region

#Region "Propriétés Privées"

  Private Property NomProcess() As String
    Get
      Return _NomProcess
    End Get
    Set(ByVal Value As String)
      _NomProcess = Value
    End Set
  End Property

  Private Property NomExecutable() As String
    Get
      Return _NomExecutable
    End Get
    Set(ByVal Value As String)
      _NomExecutable = Value
    End Set
  End Property

  Private Property RepertoireAcrobat() As String
    Get
      Return _RepertoireAcrobat
    End Get
    Set(ByVal AcrobatLocation As String)
      _RepertoireAcrobat = AcrobatLocation
    End Set
  End Property

  Private Property ParamImpression() As String
    Get
      Return _ParamImpression
    End Get
    Set(ByVal Value As String)
      _ParamImpression = Value
    End Set
  End Property

#End Region

#Region "Propriétés Publiques"

  ''' <summary>
  ''' The Acrobat version that ChoisirAcrobatAUtiliser picked, with the sizes FormulairePDF covers.
  ''' </summary>
  Public Property VersionActive As ParametresVersionAdobe

  ''' <summary>
  ''' Changing this alters the branches in CreerCleRegistre_AVGeneral_CurrentUser but not
  ''' VersionActive or the settings key path.
  ''' </summary>
  Public Property VersionAcrobatClient() As String
    Get
      Return _VersionAcrobatClient
    End Get
    Set(ByVal Value As String)
      _VersionAcrobatClient = Value
    End Set
  End Property

#End Region
End Class
#End Region
End Namespace
