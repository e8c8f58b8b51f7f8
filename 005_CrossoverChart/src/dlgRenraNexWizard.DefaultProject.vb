' Builds a fixed set of default sail data as an XML literal, writes it to a shared
' application-data file, and then reads that file back through clNSProject.FromXmlFile and
' LoadProject to start a new project. The file on disk is the hand-off between the literal and the
' loader, so both steps must use the same path. A prompt guards unsaved work before loading
' begins. Every False return or exception restores the cursor and reports through _errorHandler.
Imports System.Windows.Forms
Imports CommonFilesUtil.clErrorHandling
Imports TenTec.Windows.iGridLib
Imports CommonFilesUtil

#Region "Class Variables" 'FOLDINGSIZE=10%,1   (0=hide, 1=show, 2=codesize, 1+2, 1.5+2)
Partial Public Class dlgRenraNexWizard

  ''' <summary>
  ''' Writes the default sail data to disk, then loads it as a new project. Any exception
  ''' restores the cursor and shows the error message.
  ''' </summary>
  Private Sub SaveAndLoadProject(sender As Object, e As EventArgs) Handles mnuNew_Default.Click
    Try
      Dim doc As New XDocument
      Dim root As XElement
      Dim s As String
      Dim oProject As clNSProject

      ' The root holds one header element and four row sections: three fabric rows, seven
      ' sail-category rows, five customer-class rows and three sail rows. Sail-category rows lack
      ' one attribute that fabric rows carry. Customer-class rows lack that same attribute but add
      ' one of their own. Sail rows lack two. In every row, the second and third attributes hold
      ' the same value.
      root = <ROWS>
               <ELEMENT_12488 KEY_9761="TEXT_12505"/>
               <FABRICS>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_9733" KEY_12588="TEXT_9733" KEY_12599="TEXT_12624" KEY_12627="TEXT_12652" KEY_12657="TEXT_12682" KEY_12687="TEXT_12712" KEY_12717="TEXT_12740" KEY_12747="TEXT_12758"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_9865" KEY_12588="TEXT_9865" KEY_12599="TEXT_12773" KEY_12627="TEXT_12776" KEY_12657="TEXT_12682" KEY_12687="TEXT_12781" KEY_12717="TEXT_12786" KEY_12747="TEXT_12793"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_9963" KEY_12588="TEXT_9963" KEY_12599="TEXT_12808" KEY_12627="TEXT_12813" KEY_12657="TEXT_12682" KEY_12687="TEXT_12818" KEY_12717="TEXT_12823" KEY_12747="TEXT_12830"/>
               </FABRICS>
               <SAILCATEGORIES>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_12872" KEY_12588="TEXT_12872" KEY_12599="TEXT_12877" KEY_12627="TEXT_12884" KEY_12657="TEXT_12781" KEY_12687="TEXT_12889" KEY_12747="TEXT_12896"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_12911" KEY_12588="TEXT_12911" KEY_12599="TEXT_12916" KEY_12627="TEXT_12925" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_12937"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_12952" KEY_12588="TEXT_12952" KEY_12599="TEXT_12957" KEY_12627="TEXT_12962" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_12967"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_12982" KEY_12588="TEXT_12982" KEY_12599="TEXT_12993" KEY_12627="TEXT_13000" KEY_12657="TEXT_13007" KEY_12687="TEXT_13016" KEY_12747="TEXT_13027"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13042" KEY_12588="TEXT_13042" KEY_12599="TEXT_13049" KEY_12627="TEXT_13054" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_13059"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13074" KEY_12588="TEXT_13074" KEY_12599="TEXT_12773" KEY_12627="TEXT_13089" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_13094"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13109" KEY_12588="TEXT_13109" KEY_12599="TEXT_13122" KEY_12627="TEXT_12925" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_13127"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13142" KEY_12588="TEXT_13142" KEY_12599="TEXT_12652" KEY_12627="TEXT_12813" KEY_12657="TEXT_12818" KEY_12687="TEXT_12930" KEY_12747="TEXT_13155"/>
               </SAILCATEGORIES>
               <CUSTOMERCLASSES>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13197" KEY_12588="TEXT_13197" KEY_12599="TEXT_13202" KEY_12627="TEXT_13205" KEY_12657="TEXT_13208" KEY_12687="TEXT_13213" KEY_13220="TEXT_3615" KEY_12747="TEXT_13229"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13244" KEY_12588="TEXT_13244" KEY_12599="TEXT_13253" KEY_12627="TEXT_12652" KEY_12657="TEXT_13256" KEY_12687="TEXT_13213" KEY_13220="TEXT_3615" KEY_12747="TEXT_12758"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13263" KEY_12588="TEXT_13263" KEY_12599="TEXT_12773" KEY_12627="TEXT_13122" KEY_12657="TEXT_12930" KEY_12687="TEXT_13213" KEY_13220="TEXT_3615" KEY_12747="TEXT_12793"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13268" KEY_12588="TEXT_13268" KEY_12599="TEXT_13273" KEY_12627="TEXT_12884" KEY_12657="TEXT_13278" KEY_12687="TEXT_13213" KEY_13220="TEXT_3615" KEY_12747="TEXT_13285"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13300" KEY_12588="TEXT_13300" KEY_12599="TEXT_13305" KEY_12627="TEXT_12957" KEY_12657="TEXT_13310" KEY_12687="TEXT_13213" KEY_13220="TEXT_3615" KEY_12747="TEXT_12830"/>
               </CUSTOMERCLASSES>
               <SAILS>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13340" KEY_12588="TEXT_13340" KEY_12599="TEXT_13345" KEY_12657="TEXT_12682" KEY_12687="TEXT_13350" KEY_12747="TEXT_13355"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13370" KEY_12588="TEXT_13370" KEY_12599="TEXT_13054" KEY_12657="TEXT_12682" KEY_12687="TEXT_13350" KEY_12747="TEXT_13355"/>
                 <ROW KEY_12553="TEXT_12570" KEY_12579="TEXT_13375" KEY_12588="TEXT_13375" KEY_12599="TEXT_13380" KEY_12657="TEXT_12682" KEY_12687="TEXT_13350" KEY_12747="TEXT_13355"/>
               </SAILS>
             </ROWS>
      ' AddFirst makes root the document's single root element, which XDocument requires before it
      ' can be saved as XML.
      doc.AddFirst(root)

      ' XDocument.Save overwrites any existing file at this fixed path. If the folder does not
      ' exist, it throws and the catch below reports the error.
      Dim sfile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenraNexPricing\Data\NSDefaults.xml"
      doc.Save(sfile)

      ' The defaults file has already been written at this point. Cancelling therefore leaves the
      ' new file on disk while the open project stays as it was.
      If NeedsSaving Then
        Dim iAns = MsgBox("Are you sure you still wish to run this command?  Any changes since your last save, including changes on any tab, will be lost.",
                          MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1,
                          "Do Not Save Warning")
        If iAns = MsgBoxResult.Cancel Then Exit Sub
      End If

      ' The wait cursor is set only after the prompt, so the cancel exit above needs no reset.
      ' Every later exit path sets the cursor back to Default.
      Cursor = Cursors.WaitCursor

      ' A fresh clNSProject is filled from the file just saved. s starts empty and is the text
      ' shown if either this step or the next returns False.
      oProject = New clNSProject()
      s = ""
      Dim bOK = oProject.FromXmlFile(sfile, s)

      If bOK = False Then
        Cursor = Cursors.Default
        _errorHandler.Message("There was an error importing from file:" & vbNewLine & s, MessageTypeEnum.RedX)
        Exit Sub
      End If

      ' LoadProject receives the parsed project and the same s. It runs only after FromXmlFile
      ' returns True.
      bOK = LoadProject(oProject, s)
      If bOK = False Then
        Cursor = Cursors.Default
        _errorHandler.Message("There was an error importing from file:" & vbNewLine & s, MessageTypeEnum.RedX)
        Exit Sub
      End If

      ' After a successful load, the dialog is flagged as needing apply but not needing save. A
      ' later NeedsSaving check will then skip the warning prompt until something changes.
      NeedsApply = True
      NeedsSaving = False
      Cursor = Cursors.Default

    Catch ex As Exception
      ' The cursor is reset unconditionally because the exception may come from the save, the
      ' prompt, parsing or loading. These happen either before or after the wait cursor was set.
      Cursor = Cursors.Default
      _errorHandler.Message("There was an error importing from file:" & vbNewLine & ex.Message, MessageTypeEnum.RedX)
    End Try
  End Sub

End Class
#End Region
