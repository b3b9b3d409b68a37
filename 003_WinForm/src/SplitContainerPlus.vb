' Persists a split container's outer size and splitter position to an XML file in the per-user
' local application data folder and restores them later. File reading and writing is left to a
' single SplitContainerSettings instance held for the control's lifetime. SaveLayout copies the
' live values into that instance before writing it, and LoadLayout fills it from the file and then
' applies its values back to the control.
Imports System.IO
Imports System.Xml.Serialization

Public Class SplitContainerPlus

    Private splitContainerSetting As New SplitContainerSettings

#Region "Properties"

#End Region

#Region "Methods"
    ''' <summary>
    ''' The file name joins the parent form's name, this control's name and an optional key: form
    ''' frmMain, control split1 and key wide give frmMain_split1_wide.xml. The control must be
    ''' placed on a form when this is called. Returns False and leaves the layout unchanged when no
    ''' file exists.
    ''' </summary>
    <ComponentModel.Description("Ripristina il layout dello SplitContainer")> _
    Public Function LoadLayout(Optional ByVal key As String = "") As Boolean
        'Imposto il nome del file
        Dim fileName As String = Application.LocalUserAppDataPath & "\" & _
                                 Me.FindForm().Name & _
                                 "_" & Me.Name & _
                                 IIf(key = "", "", "_" & key).ToString & ".xml"

        'Controllo se il file esiste
        If splitContainerSetting.LoadSplitContainerSettings(fileName) Then
            'Ripristino le dimensioni dello splitContainer
            Me.Size = splitContainerSetting.SplitContainerSize
            ' Size is restored before the distance so the splitter is placed within the restored
            ' dimensions.
            Me.SplitterDistance = splitContainerSetting.SplitterDistance

            Return True
        Else
            Return False
        End If
    End Function

    <ComponentModel.Description("Salva il layout dello SplitContainer")> _
    Public Sub SaveLayout(Optional ByVal key As String = "")
        'Imposto il nome del file
        Dim fileName As String = Application.LocalUserAppDataPath & "\" & _
                                 Me.FindForm().Name & _
                                 "_" & Me.Name & _
                                 IIf(key = "", "", "_" & key).ToString & ".xml"

        'Salvo le modifiche
        splitContainerSetting.SplitContainerSize = Me.Size
        splitContainerSetting.SplitterDistance = Me.SplitterDistance

        ' Uses the same name scheme as LoadLayout, so a save with a given key is found by a load
        ' with that key, and it overwrites any earlier file.
        splitContainerSetting.SaveSplitContainerSettings(fileName)

    End Sub


#End Region

End Class
