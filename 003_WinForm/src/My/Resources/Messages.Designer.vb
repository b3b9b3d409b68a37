Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the Messages resources of this library.
    '''</summary>
    Friend Class Messages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("WinForm.Messages", GetType(Messages).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property NotSuppExt() As String
            Get
                Return ResourceManager.GetString("NotSuppExt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidImage() As String
            Get
                Return ResourceManager.GetString("InvalidImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConfirmDelete() As String
            Get
                Return ResourceManager.GetString("ConfirmDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IndexDoesNotHaveAValue() As String
            Get
                Return ResourceManager.GetString("IndexDoesNotHaveAValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementOfElements() As String
            Get
                Return ResourceManager.GetString("ElementOfElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OrderBy() As String
            Get
                Return ResourceManager.GetString("OrderBy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ClickHereToSelectAllRows() As String
            Get
                Return ResourceManager.GetString("ClickHereToSelectAllRows", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GrapNotIni() As String
            Get
                Return ResourceManager.GetString("GrapNotIni", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CreatingThumbnail() As String
            Get
                Return ResourceManager.GetString("CreatingThumbnail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoImageLoaded() As String
            Get
                Return ResourceManager.GetString("NoImageLoaded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableSaveImage() As String
            Get
                Return ResourceManager.GetString("UnableSaveImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Separator() As String
            Get
                Return ResourceManager.GetString("Separator", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
