' Wraps a QlmLicense object to validate, activate, release and uninstall a product license, using
' values returned by a CRsd instance for the product definition, keys and server address. The
' constructor defines the product once. Validation reads the status flags from GetStatus through
' IsTrue, updates the evaluation fields, and on success persists the keys with StoreKeys so that
' vlasu can reload them later through ReadKeys. Server calls set CommunicationEncryptionKey first,
' and most short-named public members simply forward to a private method. All license state lives
' in this one instance and is also reachable by callers through QlmL.
Imports System.Security
Imports QlmLicenseLib
Imports LibRsd

''' <summary>
''' Owns the QlmLicense object and releases it through the IDisposable pattern below, so callers
''' should dispose an instance when they are done with it.
''' </summary>
Public Class CValQ
    Implements IDisposable
    '------------------------------------------------------------------
    ' CValQ classe encapsulant la validation de licence pour un produit
    ' octobre 2010
    ' 13 octobre 2011 MAJ évaluation (objet QlmLicense)
    ' 30 août 2012 mise à jour des messages d'erreur
    '------------------------------------------------------------------

    Private m_QLM As QlmLicense
    ''' <summary>
    ''' Last activation key used or obtained, which is exposed through ActivationKey and compared by
    ''' versake.
    ''' </summary>
    Private m_ActivationKey As String
    ''' <summary>
    ''' Computer key returned by the server on activation or reloaded from storage; when it is
    ''' present, DoValidateLicense validates it in preference to the activation key.
    ''' </summary>
    Private m_ComputerKey As String
    ''' <summary>
    ''' Set to True when a validation or activation status carries the demo flag.
    ''' </summary>
    Private m_IsEvaluation As Boolean
    ''' <summary>
    ''' Starts at True in initCValQ, so it reads as expired until a validation sets the evaluation
    ''' state.
    ''' </summary>
    Private m_EvaluationExpired As Boolean
    ''' <summary>
    ''' Stays at -1 until an unexpired demo license is validated or activated, at which point it
    ''' receives DaysLeft.
    ''' </summary>
    Private m_EvaluationRemainingDays As Integer

    ''' <summary>
    ''' Supplies the product name, keys, GUID and server URL used to configure and call m_QLM.
    ''' </summary>
    Private m_objRsd As CRsd

    Public Sub New()
        ' This must run before initCValQ, because initCValQ reads every product setting from
        ' m_objRsd.
        m_objRsd = New CRsd()
        initCValQ()
    End Sub

    Private Sub initCValQ()
        ' Instanciation du module
        m_QLM = New QlmLicense

        ' Définition du produit
        m_QLM.DefineProduct(1, m_objRsd.getProductName(), 2, 0, m_objRsd.getEncryptionKey(), m_objRsd.getProductGuid())
        ' The public key is set right after DefineProduct, so every later validation on this
        ' instance uses it.
        m_QLM.PublicKey = m_objRsd.gpuk()

        ' Pas de licence d'évaluation par défaut
        m_IsEvaluation = False
        ' These defaults make a fresh instance report no evaluation, an expired evaluation and -1
        ' remaining days until a validation says otherwise.
        m_EvaluationExpired = True
        m_EvaluationRemainingDays = -1
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Only managed disposal is done, and only when it is called from Dispose().
            m_QLM.Dispose()
        End If
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    'Validation des clés enregistrées
    Public Function vlasu(ByVal computerID As String, ByRef needsActivation As Boolean, ByRef _
                             message As String) As Boolean
        ' The caller gets needsActivation and message back from the chain ValidateStoredLicense,
        ' then ValidateLicense, then DoValidateLicense.
        Return ValidateStoredLicense(computerID, needsActivation, message)
    End Function

    Private Function ValidateStoredLicense(ByVal computerID As String, ByRef needsActivation As Boolean, ByRef _
                             message As String) As Boolean
        '-----------------------------------------------------------------------------
        ' Validation de clé sur un poste déjà activé
        ' à partir des clés enregistrées par StoreKeys
        '------------------------------------------------------------------------------
        message = String.Empty
        ' The outputs are reset first so that the early False return in DoValidateLicense, which
        ' sets neither of them, still leaves defined values.
        needsActivation = False
        Dim result As Boolean
        Dim storedActivationKey As String = String.Empty
        Dim storedComputerKey As String = String.Empty
        ' ReadKeys permet de charger les clés enregistrées
        ' par un appel à StoreKeys après validation
        m_QLM.ReadKeys(storedActivationKey, storedComputerKey)
        ' With no stored activation key, the default key from m_objRsd is used instead, so
        ' validation always has an activation key to fall back on.
        If Not String.IsNullOrEmpty(storedActivationKey) Then
            m_ActivationKey = storedActivationKey
        Else
            m_ActivationKey = m_objRsd.getDefaultKey()
        End If
        ' m_ComputerKey is only overwritten when storage holds one, so a computer key already set
        ' earlier on this instance is kept.
        If Not String.IsNullOrEmpty(storedComputerKey) Then
            m_ComputerKey = storedComputerKey
        End If
        result = ValidateLicense(m_ActivationKey, m_ComputerKey, computerID, needsActivation, message)
        Return result
    End Function

    Public Function ValidateLicense(ByVal activationKey As String, ByVal computerKey As String, ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        Return DoValidateLicense(activationKey, computerKey, computerID, needsActivation, message)
    End Function

    Private Function DoValidateLicense(ByVal activationKey As String, ByVal computerKey As String, ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        Dim result As Boolean = False
        Try
            needsActivation = False
            Dim licenseKey As String
            ' La clé ordinateur est prioritaire sur la clé d'activation
            If Not String.IsNullOrEmpty(computerKey) Then
                licenseKey = computerKey
            ElseIf Not String.IsNullOrEmpty(activationKey) Then
                licenseKey = activationKey
            Else
                Return False
            End If
            ' The text returned by ValidateLicenseEx becomes the caller's message. The pass or
            ' fail decision is taken only from the status bits read next.
            message = m_QLM.ValidateLicenseEx(licenseKey, computerID)
            ' Analyse du statut de validation
            Dim status As Integer = m_QLM.GetStatus()
            ' The invalid flags are tested before the demo and permanent flags, so a status with
            ' both an invalid bit and the demo bit is rejected. A status matching none of the
            ' tested flags leaves result at False.
            If IsTrue(status, ELicenseStatus.EKeyInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyProductInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyVersionInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyMachineInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyTampered) Then
                result = False
            ElseIf IsTrue(status, ELicenseStatus.EKeyDemo) Then
                ' Licence d'évaluation
                m_IsEvaluation = True
                ' An expired demo still sets m_IsEvaluation to True but returns False.
                If IsTrue(status, ELicenseStatus.EKeyExpired) Then
                    result = False
                    m_EvaluationExpired = True
                Else
                    ' Licence d'évaluation, retourne un code ok
                    ' et le nbre de jours restants
                    result = True
                    m_EvaluationRemainingDays = m_QLM.DaysLeft
                End If
            ElseIf IsTrue(status, ELicenseStatus.EKeyPermanent) Then
                result = True
            End If
            ' Even a valid key fails when its type is Activation: needsActivation is raised
            ' instead, and the caller is expected to call ackewe. Any other valid key is persisted
            ' for later vlasu calls.
            If result Then
                If m_QLM.LicenseType = ELicenseType.Activation Then
                    ' Clé d'activation : le produit doit être activé
                    needsActivation = True
                    result = False
                Else
                    m_QLM.StoreKeys(activationKey, computerKey)
                End If
            End If
            Return result
        Catch ex As Exception
            ' An exception is shown to the user in a message box and reported as a failed
            ' validation.
            MsgBox(My.Resources.ErrVal & ex.Message, MsgBoxStyle.Information, My.Resources.informationsTitle)
            Return False
        End Try
    End Function

    'Activation
    Public Function ackewe(ByVal licKey As String, ByRef errorM As String, ByVal displayError As Boolean) As Integer
        Return ActivateLicense(licKey, errorM, displayError)
    End Function

    Private Function ActivateLicense(ByVal licenseKey As String, ByRef errorM As String, ByVal displayError As Boolean) As Integer
        '--------------------------------------------------------
        ' Active la clé de licence saisie sur le serveur
        ' retourne 1 si ok
        ' -1 en cas d'échec
        ' -2 si exception
        '--------------------------------------------------------
        Try
            Dim computerName As String = Environment.MachineName
            Dim qlmVersion As String = "Vrs7.50"
            Dim userData As String = Nothing
            Dim response As String = Nothing
            m_QLM.CommunicationEncryptionKey = m_objRsd.getCommunicationKey()
            ' The machine name is sent both as the computer identifier and as the computer name.
            ' The server reply comes back in response for ParseResults.
            m_QLM.ActivateLicense(m_objRsd.getWebServiceUrl(), licenseKey, computerName, computerName, qlmVersion, userData, response)
            Dim licInfo As New LicenseInfo
            errorM = Nothing
            ' ParseResults fills licInfo and puts any error text into errorM. Here errorM was
            ' first cleared so that a stale value does not survive a successful parse.
            If m_QLM.ParseResults(response, licInfo, errorM) Then
                ' Activation ok sur le serveur
                Dim validationMessage As String = m_QLM.ValidateLicenseEx(licenseKey, computerName)
                Dim status As Integer = m_QLM.GetStatus()
                If IsTrue(status, ELicenseStatus.EKeyDemo) Then
                    m_IsEvaluation = True
                    m_EvaluationRemainingDays = m_QLM.DaysLeft
                Else
                    m_IsEvaluation = False
                End If
                m_ActivationKey = licenseKey
                m_ComputerKey = licInfo.ComputerKey
                ' ActivationKey and ComputerKey return the fields just assigned, so the activation
                ' key and the server's computer key are stored together for vlasu.
                m_QLM.StoreKeys(ActivationKey, ComputerKey)
                Return 1
            End If
            ' -1 means the server reply did not parse as a success. In that case no field is
            ' changed and nothing is stored.
            Return -1
        Catch ex As Exception
            If displayError Then
                MsgBox(My.Resources.ErrVal & ex.Message, MsgBoxStyle.Information, My.Resources.informationsTitle)
            End If
            ' Only this exception path honours displayError. A failed parse never shows a message.
            Return -2
        End Try
    End Function

    'Libération
    Public Function unackewe(ByVal LicKey As String, ByVal displayError As Boolean) As Integer
        ' Libère la licence sur le serveur
        Return ReleaseLicense(LicKey, displayError)
    End Function

    Private Function ReleaseLicense(ByVal licenseKey As String, ByVal displayError As Boolean) As Integer
        Try
            ' An empty key returns -1 without contacting the server.
            If Not String.IsNullOrEmpty(licenseKey) Then
                Dim computerName As String = Environment.MachineName
                Dim response As String = Nothing
                m_QLM.CommunicationEncryptionKey = m_objRsd.getCommunicationKey()
                m_QLM.ReleaseLicense(m_objRsd.getWebServiceUrl(), licenseKey, computerName, response)
                Dim licInfo As New LicenseInfo
                Dim message As String = Nothing
                ' The result only reflects whether the server reply parsed as a success. Unlike
                ' UninstallLicense, this method leaves the stored keys in place.
                If m_QLM.ParseResults(response, licInfo, message) Then
                    Return 1
                End If
                Return -1
            End If
            Return -1
        Catch ex As Exception
            Return -2
        End Try
    End Function

    'Validation par clé ordinateur
    Public Function ackeol(ByVal activationKey As String, ByVal computerKey As String, ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        Return ValidateComputerKey(activationKey, computerKey, computerID, needsActivation, message)
    End Function

    Private Function ValidateComputerKey(ByVal activationKey As String, ByVal computerKey As String, ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        '------------------------------------------------------------------------------
        ' Validation de la clé ordinateur fournie
        ' Retourne True si la licence est valide
        '------------------------------------------------------------------------------
        Dim result As Boolean = False
        Try
            needsActivation = False
            ' Unlike DoValidateLicense, only the computer key is validated here. The activation
            ' key is used only when the keys are stored.
            If computerKey <> My.Resources.empty And computerKey <> My.Resources.empty Then
                ' Ok, une clé ordinateur est fournie
            Else
                Return False
            End If
            message = m_QLM.ValidateLicenseEx(computerKey, computerID)
            ' Analyse du statut de validation
            Dim status As Integer = m_QLM.GetStatus()
            If IsTrue(status, ELicenseStatus.EKeyInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyProductInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyVersionInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyMachineInvalid) _
             Or IsTrue(status, ELicenseStatus.EKeyTampered) Then
                result = False
            ElseIf IsTrue(status, ELicenseStatus.EKeyDemo) Then
                m_IsEvaluation = True
                If IsTrue(status, ELicenseStatus.EKeyExpired) Then
                    ' Licence d'évaluation expirée
                    result = False
                    m_EvaluationExpired = True
                Else
                    ' Licence d'évaluation, retourne un code ok
                    ' et le nbre de jours restants
                    result = True
                    m_EvaluationRemainingDays = m_QLM.DaysLeft
                End If
            ElseIf IsTrue(status, ELicenseStatus.EKeyPermanent) Then
                ' A permanent key clears m_IsEvaluation, so a successful result here reports a
                ' non-evaluation license.
                m_IsEvaluation = False
                result = True
            End If
            If result Then
                If m_QLM.LicenseType = ELicenseType.Activation Then
                    needsActivation = True
                    result = False
                Else
                    ' Storing happens only for a valid key whose type is not Activation, which is
                    ' the same rule as in DoValidateLicense.
                    m_QLM.StoreKeys(activationKey, computerKey)
                End If
            End If
            Return result
        Catch ex As Exception
            MsgBox(My.Resources.ErrVal & ex.Message, MsgBoxStyle.Information, My.Resources.informationsTitle)
            Return False
        End Try
    End Function

    Public Function versake(ByVal licenseKey As String) As Boolean
        ' The VB = operator treats Nothing and "" as equal for strings, so before any key is set
        ' versake("") returns True. The comparison uses the module's Option Compare setting.
        If licenseKey = ActivationKey Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function uninMD3(ByVal displayError As Boolean) As Integer
        Return UninstallLicense(displayError)
    End Function

    ''' <summary>
    ''' Returns 1 if the server confirmed the release, -1 if the release was refused or nothing is
    ''' stored, and -2 on an exception.
    ''' </summary>
    Private Function UninstallLicense(ByVal displayError As Boolean) As Integer
        ' Libération de la licence et suppression des clés enregistrées
        Try
            Dim storedActivationKey As String = String.Empty
            Dim storedComputerKey As String = String.Empty
            ' Lecture des clés enregistrées
            m_QLM.ReadKeys(storedActivationKey, storedComputerKey)
            ' With no stored activation key, the server is not called and the stored keys are left
            ' untouched.
            If Not String.IsNullOrEmpty(storedActivationKey) Then
                Dim computerName As String = Environment.MachineName
                Dim response As String = Nothing
                m_QLM.CommunicationEncryptionKey = m_objRsd.getCommunicationKey()
                m_QLM.ReleaseLicense(m_objRsd.getWebServiceUrl(), storedActivationKey, computerName, response)
                Dim licInfo As New LicenseInfo
                Dim message As String = Nothing
                Dim result As Integer
                If m_QLM.ParseResults(response, licInfo, message) Then
                    result = 1
                Else
                    result = -1
                End If
                ' The local keys are deleted whether or not the server accepted the release. If an
                ' exception is thrown before this line, they remain.
                m_QLM.DeleteKeys()
                Return result
            End If
            Return -1
        Catch ex As Exception
            Return -2
        End Try
    End Function

    Public Function ife(ByVal fs As Integer, ByVal fi As Integer) As Boolean
        ' Both arguments are passed unchanged to IsFeatureEnabledEx, and its answer is returned as
        ' is.
        Return m_QLM.IsFeatureEnabledEx(fs, fi)
    End Function

    Public ReadOnly Property ActivationKey() As String
        Get
            Return m_ActivationKey
        End Get
    End Property

    Public ReadOnly Property ComputerKey() As String
        Get
            Return m_ComputerKey
        End Get
    End Property

    ''' <summary>
    ''' This exposes the same QlmLicense instance, so calls made through it share its status and key
    ''' state with this class.
    ''' </summary>
    Public ReadOnly Property QlmL() As QlmLicense
        Get
            Return m_QLM
        End Get
    End Property

    ' Indique si le produit a fait l'objet d'une activation
    ' de licence d'évaluation
    Public ReadOnly Property IsEvaluation() As Boolean
        Get
            Return m_IsEvaluation
        End Get
    End Property

    ' Indique si la licence d'évaluation a expiré
    Public ReadOnly Property EvaluationExpired() As Boolean
        Get
            Return m_EvaluationExpired
        End Get
    End Property

    ' Indique la durée restante pour une licence d'évaluation
    Public ReadOnly Property EvaluationRemainingDays() As Integer
        Get
            Return m_EvaluationRemainingDays
        End Get
    End Property

    ''' <summary>
    ''' A bit test: for a status of 5 (binary 101), a mask of 4 gives 5 And 4 = 4, so the result is
    ''' True, while a mask of 2 gives 0, so it is False. A zero mask always returns False.
    ''' </summary>
    Private Function IsTrue(ByVal SpecParam As Integer, ByVal MaskParam As Integer) As Boolean
        ' SpecParam : statut retourné par la validation de licence
        ' MaskParam : indicateur recherché dans ce statut
        If MaskParam <> 0 AndAlso (SpecParam And MaskParam) = MaskParam Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Converts a byte array to SecureString.
    ''' </summary>
    ''' <param name="outputString">Secure string</param>
    ''' <param name="inputString">Bytes to convert.</param>
    Private Sub ByteToSecureString(ByRef outputString As SecureString, ByVal inputString() As Byte)
        ' outputString must already reference a SecureString. Nothing or an empty array leaves it
        ' unchanged.
        If Not IsNothing(inputString) _
            AndAlso inputString.Length > 0 Then
            For i As Integer = 0 To inputString.Length - 1
                ' Each byte becomes one character. Val turns the byte into its number, so 65 gives
                ' Chr(65), "A", and values above 127 map through the current code page.
                outputString.AppendChar(Chr(CInt(Val(inputString(i)))))
            Next
        End If
    End Sub
End Class
