' Startup form that loads the user's settings, builds a private font collection from the font
' folder, picks a font family, fills the chord-suffix list and initialises the database. When
' shown, it sends registered users to the main window, logging the launch to the activation
' service when connected, and sends everyone else to the activation form before closing itself.
' Most stages sit in empty Catch blocks, so a failure in one lets the following steps still run.
Imports JalriLin.PMActivationServiceReference
Imports System.Security.Permissions

Public Class CheckReg

    Private Sub CheckReg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' entry point for app start
        Try
            CurrentUser = New UserDetails
            Dim d As Double = CurrentUser.NewAppVersion
            CreateFontCol()
            ' Clamps a stale index to the last family, e.g. index 7 with 5 families becomes 4.
            If CurrentUser.FontIndex > pfc.Families.Length - 1 Then CurrentUser.FontIndex = pfc.Families.Length - 1
            ff = pfc.Families(CurrentUser.FontIndex)
            ' libgdiplus can't make a Font from a private collection's family: take the installed one of that name where there is one
            If FontFamily.Families.Any(Function(f) f.Name = ff.Name) Then ff = New FontFamily(ff.Name)
            subChords = New Collection
            With subChords
                .Add("m") : .Add("min") : .Add("M") : .Add("maj") : .Add("sus") : .Add("aug") : .Add("dim") : .Add("add") : .Add(Chr(176)) 'Chr(176) = °
            End With
        Catch ex As Exception

        End Try

        initialisedb()
        Try
            If gDBnotfound = False Then
                UserReg = New UserRegistration
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CreateFontCol()
        With pfc
            Dim dirImages As String
            ' Every file in the folder is added with no extension filter.
            For Each dirImages In My.Computer.FileSystem.GetFiles(fontFolder)
                .AddFontFile(dirImages)
            Next dirImages
        End With
    End Sub

    Private Sub CheckReg_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            If gDBnotfound = False Then
                ' Rebuilds UserReg here if its creation during Load failed.
                If UserReg Is Nothing Then
                    UserReg = New UserRegistration
                End If
                If UserReg.IsRegistered = True Then
                    ' log launch
                    Try
                        If IsConnected() Then
                            Dim regsoapser As New PMActivationServiceReference.PMActivationServiceSoapClient
                            regsoapser.logLaunch(UserReg.TokenKey)
                        End If
                    Catch ex As Exception

                    End Try

                    MDIMain.Show()
                Else
                    setCountries()
                    System.Windows.Forms.Application.DoEvents()
                    Activation.Show()
                End If
            End If
            ' Runs whether the database was found or not, so the app ends here if neither window
            ' was opened.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
