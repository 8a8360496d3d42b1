' Stand-in for the Windows Script Host COM library (IWshRuntimeLibrary), which Linux does not have.
' Only the members Fen_Princ calls: WshShell.CreateShortcut and the WshShortcut it hands back.
' Save writes a plain text file at the shortcut's path, one Name=value line for each property set.
Namespace Global.IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Private ReadOnly sChemin As String
        Private ReadOnly lesValeurs As New List(Of KeyValuePair(Of String, String))

        Public Sub New(ByVal PathLink As String)
            sChemin = PathLink
        End Sub

        Private Sub Ecrire(ByVal sNom As String, ByVal sValeur As String)
            lesValeurs.RemoveAll(Function(v) v.Key = sNom)
            lesValeurs.Add(New KeyValuePair(Of String, String)(sNom, sValeur))
        End Sub

        Public WriteOnly Property TargetPath As String
            Set(ByVal value As String)
                Ecrire("TargetPath", value)
            End Set
        End Property

        Public WriteOnly Property Arguments As String
            Set(ByVal value As String)
                Ecrire("Arguments", value)
            End Set
        End Property

        Public WriteOnly Property WorkingDirectory As String
            Set(ByVal value As String)
                Ecrire("WorkingDirectory", value)
            End Set
        End Property

        Public WriteOnly Property IconLocation As String
            Set(ByVal value As String)
                Ecrire("IconLocation", value)
            End Set
        End Property

        Public WriteOnly Property WindowStyle As Integer
            Set(ByVal value As Integer)
                Ecrire("WindowStyle", value.ToString())
            End Set
        End Property

        Public Sub Save()
            IO.File.WriteAllLines(sChemin, lesValeurs.Select(Function(v) v.Key & "=" & v.Value).ToArray())
        End Sub
    End Class
End Namespace
