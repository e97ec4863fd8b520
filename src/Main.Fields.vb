' Holds the shared state of the main form that places font files into destination subfolders:
' option and logging flags, the grouping chosen for each of four levels, and tables that turn
' PANOSE digits into names. addToArray reads the chosen levels from strSelectedType and the
' current PANOSE values from intPanose. It builds one semicolon-separated work line per font file
' and appends it to alWork. AbbrevDir shortens a folder path for display, and the destination
' browse handler sets the destination, enables the first level box and redraws the tree view.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections
Imports System.Collections.Generic
Imports System.Threading.Thread
Imports System.Runtime.Serialization.Formatters.Binary
Imports IWshRuntimeLibrary
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ' --------------------------------------------------------------------------------
    ' 11/13/2013
    '   Added help file and help menu.
    ' --------------------------------------------------------------------------------

    Public Shared strArg As String() = {""}

    Private Shared boolAscLog As Boolean = False
    Private Shared boolDebugLog As Boolean = False
    Private Shared boolUnkLog As Boolean = False
    Private Shared boolExtUnkLog As Boolean = False
    Private Shared strDeleteInvalid As String = ""
    Private Shared strDeleteDuplicates As String = ""
    Private Shared strVendID As String = ""
    Private Shared strlogfiles As String = ""
    Private Shared strsound As String = ""
    Private Shared strLogFilePath As String = ""
    Private Shared strSoundFileName As String = ""

    Private Shared strUnknownDesigner As String = unKnown
    Private Shared strUnknownFoundry As String = unKnown

    ''' <summary>
    ''' Declared with upper bound 10, so it has 11 elements; addToArray reads only element 0, the
    ''' PANOSE family digit.
    ''' </summary>
    Private Shared intPanose(10) As Integer
    ''' <summary>
    ''' Five slots, but addToArray reads only indexes 1 to 4, one per grouping level.
    ''' </summary>
    Private Shared strSelectedType() As String = {"", "", "", "", ""}
    ''' <summary>
    ''' These are the texts compared in addToArray; entries with no matching Case there (NONE, the
    ''' two Alpha by Foundry/Family entries, Pan Serif, Pan Weight) leave that level as an empty
    ''' string.
    ''' </summary>
    Private Shared strSelections As String() = {NONE, _
                                           "Font Type", "Foundry", _
                                           "Alpha by Foundry", "Family", _
                                           "Alpha by Family", "Designer", _
                                           "Alpha by Font", "Alpha by Font x 2", _
                                           "Foundry or Designer", _
                                           "Designer or Foundry", _
                                           "Pan Family", "Pan Serif", "Pan Weight"}
    ''' <summary>
    ''' Indexed directly by the PANOSE family digit, so a digit of 3 gives "SCRIPT"; addToArray
    ''' checks the 0 to 5 range before indexing.
    ''' </summary>
    Shared arStrPanFamily As String() = {"ANY", "NO_FIT", "DISPLAY", "SCRIPT", _
                                         "DECORATIVE", "PICTORIAL"}
    Shared arStrPanSerif As String() = {"ANY", "NO_FIT", "COVE", _
                                         "OBTUSE_COVE", "SQUARE_COVE", "OBTUSE_SQUARE_COVE", _
                                         "SQUARE", "THIN", "BONE", "EXAGGERATED", _
                                         "TRIANGLE", "NORMAL_SANS", "OBTUSE_SANS", "PERP_SANS", _
                                         "FLARED", "ROUNDED"}
    Private Shared arStrPanWeight As String() = {"ANY", "NO_FIT", "VERY_LIGHT", _
                                          "LIGHT", "THIN", "BOOK", "MEDIUM", _
                                          "DEMI", "BOLD", "HEAVY", "BLACK", _
                                          "NORD"}
    Private Shared arStrPanStyle As String() = {"ANY", "NO_FIT", "OLD_STYLE", _
                                          "MODERN", "EVEN_WIDTH", "EXPANDED", "CONDENSED", _
                                          "VERY_EXPANDED", "VERY_CONDENSED", "MONOSPACED"}
    Shared PAN_CONTRAST As String() = {"ANY", "NO_FIT", "NONE", _
                                         "VERY_LOW", "LOW", "MEDIUM_LOW", "MEDIUM", _
                                         "MEDIUM_HIGH", "HIGH", "VERY_HIGH"}
    Shared PAN_STROKE As String() = {"ANY", "NO_FIT", "GRADUAL_DIAG", _
                                         "GRADUAL_TRAN", "GRADUAL_VERT", "GRADUAL_HORZ", _
                                         "RAPID_VERT", "RAPID_HORZ", "INSTANT_VERT"}
    Shared PAN_ARMS As String() = {"ANY", "NO_FIT", "STRAIGHT_HORZ", _
                                         "STRAIGHT_WEDGE", "STRAIGHT_VERT", _
                                         "STRAIGHT_SINGLE_SERIF", "STRAIGHT_DOUBLE_SERIF", _
                                         "BENT_HORZ", "BENT_WEDGE", "BENT_VERT", _
                                         "BENT_SINGLE_SERIF", "BENT_DOUBLE_SERIF"}
    ' --------------------------------------------------------------------------------

    Shared alWork As New ArrayList

    ' --------------------------------------------------------------------------------
    ' Shortens a folder path with an ellipsis so that it fits the source box.
    ' --------------------------------------------------------------------------------
    Public Function AbbrevDir(ByVal strDirName As String) As String

        ' ModifyString makes MeasureText write the shortened text back into the string it is
        ' given, so a new copy is passed to leave the caller's string untouched.
        Dim strAbbrev As String = String.Copy(strDirName)

        ' The 300 pixel width in the box's font is the limit; PathEllipsis replaces middle folders
        ' with "..." and keeps the last part of the path. The measured size is discarded and only
        ' the rewritten copy is used.
        TextRenderer.MeasureText(strAbbrev, cboSource.Font, New Size(300, 0), _
            TextFormatFlags.ModifyString Or TextFormatFlags.PathEllipsis)

        Return strAbbrev

    End Function

    ' --------------------------------------------------------------------------------
    ' Builds one line of the work list from the four selected levels and the file.
    ' --------------------------------------------------------------------------------
    Private Sub addToArray(ByVal fExt As String, ByVal fName As String, ByVal foundry As String, _
                           ByVal designer As String, ByVal family As String, ByVal fpath As String, _
                           ByVal flname As String)

        Dim intLevel As Integer
        Dim strLevels() As String
        Dim sbLine As New StringBuilder

        ' One name per level; a level whose selection has no matching Case stays empty and still
        ' takes its slot in the line.
        strLevels = {"", "", "", ""}

        For intLevel = 1 To 4
            ' For example, levels "Font Type" then "Alpha by Font" for a file named "Alpha" with
            ' extension ".TTF" give "TTF" (the extension is lowered first) and "A", leaving levels
            ' 3 and 4 empty.
            Select Case strSelectedType(intLevel)
                Case "Font Type"
                    Select Case fExt.ToLower()
                        Case ".fon"
                            strLevels(intLevel - 1) = "FON"
                        Case ".otf"
                            strLevels(intLevel - 1) = "OTF"
                        Case ".pfb"
                            strLevels(intLevel - 1) = "PFB"
                        Case ".ttf", ".ttc"
                            strLevels(intLevel - 1) = "TTF"
                        Case Else
                            strLevels(intLevel - 1) = unKnown
                    End Select
                Case "Foundry"
                    strLevels(intLevel - 1) = CStr(IIf(foundry <> "", foundry, strUnknownFoundry))
                Case "Designer"
                    strLevels(intLevel - 1) = CStr(IIf(designer <> "", designer, strUnknownDesigner))
                Case "Family"
                    strLevels(intLevel - 1) = CStr(IIf(family <> "", family, unKnown))
                Case "Alpha by Font"
                    ' Strings.Left returns the whole name if it is shorter than the count, and an
                    ' empty string for an empty name.
                    strLevels(intLevel - 1) = Strings.Left(UCase(fName), 1)
                Case "Alpha by Font x 2"
                    strLevels(intLevel - 1) = Strings.Left(UCase(fName), 2)
                Case "Foundry or Designer"
                    If foundry <> "" Then
                        strLevels(intLevel - 1) = foundry
                    ElseIf designer <> "" Then
                        strLevels(intLevel - 1) = designer
                    Else
                        ' With neither value present, the unknown-foundry label is used even
                        ' though designer was also checked.
                        strLevels(intLevel - 1) = strUnknownFoundry
                    End If
                Case "Designer or Foundry"
                    If designer <> "" Then
                        strLevels(intLevel - 1) = designer
                    ElseIf foundry <> "" Then
                        strLevels(intLevel - 1) = foundry
                    Else
                        ' Same fallback as the other order: both empty gives the unknown-foundry
                        ' label.
                        strLevels(intLevel - 1) = strUnknownFoundry
                    End If
                Case "Pan Family"
                    ' The range check keeps digits outside 0 to 5 from indexing past
                    ' arStrPanFamily; they become "Invalid" instead.
                    If intPanose(0) >= 0 And intPanose(0) <= 5 Then
                        strLevels(intLevel - 1) = arStrPanFamily(intPanose(0))
                    Else
                        strLevels(intLevel - 1) = "Invalid"
                    End If
            End Select
        Next

        ' The four-element array fills the four placeholders, so the finished line for the example
        ' above reads "TTF;A;;;Alpha;.TTF;" followed by the path and a final semicolon, with every
        ' field ending in a semicolon.
        sbLine.AppendFormat("{0};{1};{2};{3};", strLevels)
        sbLine.AppendFormat("{0};", fName)
        sbLine.AppendFormat("{0};", fExt)
        sbLine.AppendFormat("{0};", fpath)
        alWork.Add(sbLine.ToString())

    End Sub

    ''' <summary>
    ''' Lets the user pick the destination root folder and refreshes the tree view afterwards.
    ''' </summary>
    Private Sub btnBrowseDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDestination.Click

        Dim pbfolders As New FolderBrowserDialog

        pbfolders.ShowNewFolderButton = True

        ' Starts the dialog at the current destination so the user can browse from there; an empty
        ' box leaves the dialog's default.
        If cboDestination.Text <> "" Then
            pbfolders.SelectedPath = cboDestination.Text
        End If

        pbfolders.Description = _
            "Select the folder which should contain the " & _
            "subfolders into which you wish to put the files"

        ' Only OK changes the destination and enables the first level box; on cancel both stay as
        ' they were, yet the tree view is still redrawn below.
        If pbfolders.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            cboDestination.Text = pbfolders.SelectedPath
            cboLevel1.Enabled = True

        End If

        ' Call the routine to exam the box we have loaded and go deep.
        DrawTreeView()

    End Sub

End Class
