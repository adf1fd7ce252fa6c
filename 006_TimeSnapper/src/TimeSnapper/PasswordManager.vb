Namespace TimeSnapper
    ''' <summary>
    ''' Keeps the screenshot passwords entered in this session, by pwdid. The database holds only
    ''' a hash of each password (table pwd).
    ''' </summary>
    Friend Class PasswordManager
        Private m_passwords As New Dictionary(Of Integer, String)

        ''' <summary>Nothing until the password for pwdId has been entered.</summary>
        Public Function GetPassword(ByVal pwdId As Integer) As String
            If m_passwords.ContainsKey(pwdId) Then Return m_passwords(pwdId)
            Return Nothing
        End Function

        ''' <summary>False, and nothing kept, when pwd does not match the stored hash.</summary>
        Public Function AddEnteredPassword(ByVal pwdId As Integer, ByVal pwd As String) As Boolean
            If CStr(Common.DB.GetPasswordHashes()(pwdId)) <> Common.GetHashCodeCryptographic(pwd) Then Return False
            m_passwords(pwdId) = pwd
            Return True
        End Function

        ''' <summary>Stores the hash of pwd and returns its new pwdid.</summary>
        Public Shared Function SavePassword(ByVal pwd As String) As Integer
            Return Common.DB.SavePasswordHash(Common.GetHashCodeCryptographic(pwd))
        End Function
    End Class
End Namespace
