Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the process inputs for the family named by PrefCalcType, then stores slot i and the
    ''' chosen read and write library names. Returns True when the check failed and False otherwise.
    ''' </summary>
    Private Function AsnProc(ByVal i As Integer) As Boolean

        ' ReadLib and WriteLib are worked out once, before the Select, so the family branch and
        ' both set-all blocks below store the same pair of names.
        Dim ReadLib, WriteLib, c As String

        ' A combo index past the end of ListBoxLibFile makes Items.Item throw
        ' ArgumentOutOfRangeException.
        If CboBxReadLibrary.SelectedIndex > -1 Then
            ReadLib = ListBoxLibFile.Items.Item(CboBxReadLibrary.SelectedIndex).ToString
        Else
            ' With nothing selected the name becomes nullstring, which is stored like any other
            ' name and is spread to every family by the set-all blocks.
            ReadLib = nullstring
        End If

        If CboBxWriteLibrary.SelectedIndex > -1 Then
            ' The write combo is read the same way: its SelectedIndex picks an item in
            ' ListBoxLibFile, not in the combo itself, so the stored name is whatever
            ' ListBoxLibFile holds at that position.
            WriteLib = ListBoxLibFile.Items.Item(CboBxWriteLibrary.SelectedIndex).ToString
        Else
            ' Read and write selections are independent. For example, a chosen read library with
            ' no write selection stores that name for reading and nullstring for writing.
            WriteLib = nullstring
        End If

        ' Check_GAStgInp reads PrefCalcType itself, not c, when it chooses whether to fill CGA,
        ' LGA or BGA.
        c = PrefCalcType
        ' Select Case runs only the first Case that matches c. Enum values listed in one Case
        ' share its branch, as BGA, CGA and LGA do.
        Select Case c
            ' Grid arrays keep no per-family library names in this branch; only the set-all blocks
            ' touch them, through DfltRLib and DfltWLib. Check_GAStgInp returning False goes on to
            ' the set-all step, and True returns failure.
            Case CompType.BGA, CompType.CGA, CompType.LGA
                'cga, LGA  may work but I doubt it.

                If Check_GAStgInp() = False Then GoTo skipandcontinue
                ' Check_GAStgInp returns True when any cell of DGVBGAUsr passes ChkCell or when it
                ' catches an exception, and both cases land here.
                GoTo skipout

            ' In each surface-mount branch, tmpProc is the working copy shared with CheckSMStgInp.
            ' The branch loads it from the slot, the check writes the user settings into it, and
            ' the branch stores it back.
            Case CompType.CAE
                ' proc(i) is reassigned from tmpProc only after the check passes, so a failed
                ' check leaves both the slot and the library names as they were.
                tmpProc = IntrmPref.Calc.CAE.proc(i)
                ' Loading tmpProc before the check matters. Fields that CheckSMStgInp does not
                ' write, such as the least, nominal and most environments, keep the values the
                ' slot already had.
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.CAE.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.CAE.WriteToLibraryName = WriteLib
                ' Slot i receives tmpProc as CheckSMStgInp filled it. The read and write names
                ' above are stored on the same pass, so a passing check changes all three
                ' together.
                IntrmPref.Calc.CAE.proc(i) = tmpProc

            Case CompType.XTL
                ' This family uses only slot 0, so i is overwritten whatever the caller passed. It
                ' is ByVal, so the caller's variable keeps its value.
                i = 0
                tmpProc = IntrmPref.Calc.XTL.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.XTL.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.XTL.WriteToLibraryName = WriteLib
                IntrmPref.Calc.XTL.proc(i) = tmpProc

            Case CompType.CFP
                ' CFP reads and writes SO's slots and library names.
                tmpProc = IntrmPref.Calc.SO.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SO.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SO.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SO.proc(i) = tmpProc


            ' CHP has its own slots and names, apart from the CHPArray family, whose data lives in
            ' CHPA.
            Case CompType.CHP
                'CHIP remains a stand alone
                tmpProc = IntrmPref.Calc.CHP.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.CHP.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.CHP.WriteToLibraryName = WriteLib
                IntrmPref.Calc.CHP.proc(i) = tmpProc

            Case CompType.CHPArray
                tmpProc = IntrmPref.Calc.CHPA.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.CHPA.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.CHPA.WriteToLibraryName = WriteLib
                IntrmPref.Calc.CHPA.proc(i) = tmpProc

            ' DFN is one of the surface-mount families that keep the caller's i, as CAE, QFP and
            ' SOT also do, so i must lie within that family's proc bounds.
            Case CompType.DFN
                tmpProc = IntrmPref.Calc.DFN.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.DFN.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.DFN.WriteToLibraryName = WriteLib
                IntrmPref.Calc.DFN.proc(i) = tmpProc

            Case CompType.DIOSV
                tmpProc = IntrmPref.Calc.DIOSV.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.DIOSV.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.DIOSV.WriteToLibraryName = WriteLib
                IntrmPref.Calc.DIOSV.proc(i) = tmpProc

            ' MLD, like XTL, MLF, LCC, PLC, SMTConnector, SO_FL and SOJ, resets i to 0 and stores
            ' only slot 0.
            Case CompType.MLD
                i = 0
                tmpProc = IntrmPref.Calc.MLD.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.MLD.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.MLD.WriteToLibraryName = WriteLib
                IntrmPref.Calc.MLD.proc(i) = tmpProc

            Case CompType.MLF
                i = 0
                tmpProc = IntrmPref.Calc.MLF.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.MLF.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.MLF.WriteToLibraryName = WriteLib
                IntrmPref.Calc.MLF.proc(i) = tmpProc

            Case CompType.OSC
                tmpProc = IntrmPref.Calc.OSC.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.OSC.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.OSC.WriteToLibraryName = WriteLib
                IntrmPref.Calc.OSC.proc(i) = tmpProc

            Case CompType.LCC
                i = 0
                tmpProc = IntrmPref.Calc.LCC.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.LCC.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.LCC.WriteToLibraryName = WriteLib
                IntrmPref.Calc.LCC.proc(i) = tmpProc

            Case CompType.PLC
                i = 0
                tmpProc = IntrmPref.Calc.PLC.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.PLC.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.PLC.WriteToLibraryName = WriteLib
                IntrmPref.Calc.PLC.proc(i) = tmpProc

            ' QFP's slots and names are also written by the CQFP branch below.
            Case CompType.QFP
                tmpProc = IntrmPref.Calc.QFP.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.QFP.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.QFP.WriteToLibraryName = WriteLib
                IntrmPref.Calc.QFP.proc(i) = tmpProc

            Case CompType.CQFP
                ' CQFP shares QFP's slots and library names, so saving either family changes what
                ' the other one reads.
                tmpProc = IntrmPref.Calc.QFP.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.QFP.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.QFP.WriteToLibraryName = WriteLib
                IntrmPref.Calc.QFP.proc(i) = tmpProc

            Case CompType.QFN
                tmpProc = IntrmPref.Calc.QFN.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.QFN.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.QFN.WriteToLibraryName = WriteLib
                IntrmPref.Calc.QFN.proc(i) = tmpProc

            Case CompType.CFP
                tmpProc = IntrmPref.Calc.SO.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SO.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SO.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SO.proc(i) = tmpProc

            ' SMTConnector is the only surface-mount branch that changes the stored slot again
            ' after writing tmpProc back.
            Case CompType.SMTConnector
                i = 0
                tmpProc = IntrmPref.Calc.SMTConnector.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SMTConnector.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SMTConnector.WriteToLibraryName = WriteLib
                ' Because i was set to 0 above, this store and the courtyard lines below address
                ' the same slot.
                IntrmPref.Calc.SMTConnector.proc(i) = tmpProc

                ' This runs after proc(0) has been reassigned, so these courtyard values from
                ' ThisStg replace whatever tmpProc carried for the three environments.
                IntrmPref.Calc.SMTConnector.proc(0).Env.Least.Courtyard = ThisStg.Enviroments.Item("Least").CYX
                ' Only Courtyard is replaced for these environments, and their other fields stay
                ' as stored. The User courtyard has already come from CheckSMStgInp, which reads
                ' the same ThisStg.Enviroments collection.
                IntrmPref.Calc.SMTConnector.proc(0).Env.Nominal.Courtyard = ThisStg.Enviroments.Item("Nominal").CYX
                IntrmPref.Calc.SMTConnector.proc(0).Env.Most.Courtyard = ThisStg.Enviroments.Item("Most").CYX

            ' This branch and the CFP branch above write the same SO fields, so whichever of the
            ' two families is saved last sets the names both will read.
            Case CompType.SO
                tmpProc = IntrmPref.Calc.SO.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SO.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SO.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SO.proc(i) = tmpProc

            Case CompType.SOD
                tmpProc = IntrmPref.Calc.SOD.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SOD.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SOD.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SOD.proc(i) = tmpProc

            ' SO_FL stores into SOFL, a set separate from SO.
            Case CompType.SO_FL
                i = 0
                tmpProc = IntrmPref.Calc.SOFL.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SOFL.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SOFL.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SOFL.proc(i) = tmpProc

            Case CompType.SOJ
                i = 0
                tmpProc = IntrmPref.Calc.SOJ.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SOJ.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SOJ.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SOJ.proc(i) = tmpProc

            Case CompType.SON
                tmpProc = IntrmPref.Calc.SON.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SON.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SON.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SON.proc(i) = tmpProc

            Case CompType.SOT
                tmpProc = IntrmPref.Calc.SOT.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SOT.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SOT.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SOT.proc(i) = tmpProc

            Case CompType.TOtl
                tmpProc = IntrmPref.Calc.TOtl.proc(i)
                If CheckSMStgInp() = True Then GoTo skipout
                IntrmPref.Calc.TOtl.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.TOtl.WriteToLibraryName = WriteLib
                IntrmPref.Calc.TOtl.proc(i) = tmpProc

            ' Axial and every family after it in this Select are through-hole families: each
            ' resets i to 0 and uses CheckPTHStgInp.
            Case CompType.Axial
                i = 0
                ' Loading the slot first keeps FabLvls 0 to 2 as stored, because CheckPTHStgInp
                ' fills only FabLvls(3) besides the settings it lists.
                tmpProc = IntrmPref.Calc.Axial.proc(i)
                ' Through-hole families are checked with CheckPTHStgInp and the surface-mount ones
                ' above with CheckSMStgInp. Both return True on failure.
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.Axial.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.Axial.WriteToLibraryName = WriteLib
                ' The stored tmpProc includes iFabLvl, a code from 0 to 4 that CheckPTHStgInp
                ' picked from the fabrication-level radio buttons.
                IntrmPref.Calc.Axial.proc(i) = tmpProc

            Case CompType.DIP
                i = 0
                tmpProc = IntrmPref.Calc.DIP.proc(i)
                ' When CheckPTHStgInp returns True it may also have selected a tab of
                ' TabControlPTHStg and set error marks. The jump to skipout keeps both in place.
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.DIP.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.DIP.WriteToLibraryName = WriteLib
                IntrmPref.Calc.DIP.proc(i) = tmpProc

            Case CompType.DIPS
                i = 0
                tmpProc = IntrmPref.Calc.DIPS.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.DIPS.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.DIPS.WriteToLibraryName = WriteLib
                IntrmPref.Calc.DIPS.proc(i) = tmpProc

            Case CompType.PTHConnector
                i = 0
                tmpProc = IntrmPref.Calc.PTHConnector.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.PTHConnector.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.PTHConnector.WriteToLibraryName = WriteLib
                IntrmPref.Calc.PTHConnector.proc(i) = tmpProc

            Case CompType.MTG
                i = 0
                tmpProc = IntrmPref.Calc.MTG.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.MTG.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.MTG.WriteToLibraryName = WriteLib
                IntrmPref.Calc.MTG.proc(i) = tmpProc

            Case CompType.TH_OSC
                i = 0
                tmpProc = IntrmPref.Calc.ThOSC.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.ThOSC.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.ThOSC.WriteToLibraryName = WriteLib
                IntrmPref.Calc.ThOSC.proc(i) = tmpProc

            Case CompType.PGA
                i = 0
                tmpProc = IntrmPref.Calc.PGA.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.PGA.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.PGA.WriteToLibraryName = WriteLib
                IntrmPref.Calc.PGA.proc(i) = tmpProc

            Case CompType.Radial
                i = 0
                tmpProc = IntrmPref.Calc.Radial.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.Radial.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.Radial.WriteToLibraryName = WriteLib
                IntrmPref.Calc.Radial.proc(i) = tmpProc

            Case CompType.SIP
                i = 0
                tmpProc = IntrmPref.Calc.SIP.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.SIP.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.SIP.WriteToLibraryName = WriteLib
                IntrmPref.Calc.SIP.proc(i) = tmpProc

            Case CompType.TestPt
                i = 0
                tmpProc = IntrmPref.Calc.TestPt.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.TestPt.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.TestPt.WriteToLibraryName = WriteLib
                IntrmPref.Calc.TestPt.proc(i) = tmpProc

            Case CompType.TH_TO220
                i = 0
                tmpProc = IntrmPref.Calc.Th_TO220.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.Th_TO220.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.Th_TO220.WriteToLibraryName = WriteLib
                IntrmPref.Calc.Th_TO220.proc(i) = tmpProc

            Case CompType.TH_TOCyl
                i = 0
                tmpProc = IntrmPref.Calc.Th_TOCyl.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.Th_TOCyl.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.Th_TOCyl.WriteToLibraryName = WriteLib
                IntrmPref.Calc.Th_TOCyl.proc(i) = tmpProc

            Case CompType.Wire
                i = 0
                tmpProc = IntrmPref.Calc.Wire.proc(i)
                If CheckPTHStgInp() = True Then GoTo skipout
                IntrmPref.Calc.Wire.ReadFromLibraryName = ReadLib
                IntrmPref.Calc.Wire.WriteToLibraryName = WriteLib
                IntrmPref.Calc.Wire.proc(i) = tmpProc

        End Select

' Reached after any branch that stored its values, after a passing grid-array check, or when
' PrefCalcType matches no case. In the last case nothing was stored for the current family.
skipandcontinue:

        ' The flag is cleared before the names are applied, so one request applies only once. A
        ' failed check jumps past this point and leaves the flag set for the next call.
        If SetAllReadLib Then

            ' A pending request still runs when PrefCalcType matched no Case, so the names spread
            ' even though no slot was stored.
            SetAllReadLib = False

            ' Grid-array families take the name as a default through DfltRLib rather than through
            ' ReadFromLibraryName.
            IntrmPref.Calc.BGA.DfltRLib = ReadLib
            ' For the grid-array family in PrefCalcType, Check_GAStgInp has already written
            ' DfltRLib with a name read the same way. This block repeats that and also covers the
            ' other two grid-array families.
            IntrmPref.Calc.CGA.DfltRLib = ReadLib
            IntrmPref.Calc.LGA.DfltRLib = ReadLib

            ' Each family that has its own branch above gets ReadFromLibraryName here, so after a
            ' set-all request each surface-mount and through-hole family reads from ReadLib.
            IntrmPref.Calc.CAE.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.XTL.ReadFromLibraryName = ReadLib

            IntrmPref.Calc.CHP.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.CHPA.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.DFN.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.DIOSV.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.MLD.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.MLF.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.OSC.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.LCC.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.PLC.ReadFromLibraryName = ReadLib
            ' No separate CQFP line is needed, because CQFP reads QFP's name.
            IntrmPref.Calc.QFP.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.QFP.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.QFN.ReadFromLibraryName = ReadLib

            IntrmPref.Calc.SMTConnector.ReadFromLibraryName = ReadLib

            ' SO's name also serves CFP, whose branch stores into SO.
            IntrmPref.Calc.SO.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SO.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SOD.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SOFL.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SOJ.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SON.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SOT.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.TOtl.ReadFromLibraryName = ReadLib

            ' The through-hole families start here, in the same order as their Select branches.
            IntrmPref.Calc.Axial.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.DIP.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.DIPS.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.PTHConnector.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.MTG.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.ThOSC.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.PGA.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.Radial.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.SIP.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.TestPt.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.Th_TO220.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.Th_TOCyl.ReadFromLibraryName = ReadLib
            IntrmPref.Calc.Wire.ReadFromLibraryName = ReadLib
        End If

        ' Same one-shot rule as the read flag. An empty write selection puts nullstring into every
        ' family's write name.
        If SetAllWriteLib Then

            ' The write flag is handled apart from the read flag, so one call can spread only the
            ' read name, only the write name, or both.
            SetAllWriteLib = False

            ' As with DfltRLib, Check_GAStgInp has already set DfltWLib for the current grid-array
            ' family. This line and the next two set it for all three.
            IntrmPref.Calc.BGA.DfltWLib = WriteLib
            IntrmPref.Calc.CGA.DfltWLib = WriteLib
            IntrmPref.Calc.LGA.DfltWLib = WriteLib

            IntrmPref.Calc.CAE.WriteToLibraryName = WriteLib
            IntrmPref.Calc.XTL.WriteToLibraryName = WriteLib

            IntrmPref.Calc.CHP.WriteToLibraryName = WriteLib
            IntrmPref.Calc.CHPA.WriteToLibraryName = WriteLib
            IntrmPref.Calc.DFN.WriteToLibraryName = WriteLib
            IntrmPref.Calc.DIOSV.WriteToLibraryName = WriteLib
            IntrmPref.Calc.MLD.WriteToLibraryName = WriteLib
            IntrmPref.Calc.MLF.WriteToLibraryName = WriteLib
            IntrmPref.Calc.OSC.WriteToLibraryName = WriteLib
            IntrmPref.Calc.LCC.WriteToLibraryName = WriteLib
            IntrmPref.Calc.PLC.WriteToLibraryName = WriteLib
            ' CQFP again relies on QFP's entry.
            IntrmPref.Calc.QFP.WriteToLibraryName = WriteLib
            IntrmPref.Calc.QFP.WriteToLibraryName = WriteLib
            IntrmPref.Calc.QFN.WriteToLibraryName = WriteLib

            IntrmPref.Calc.SMTConnector.WriteToLibraryName = WriteLib

            ' CFP relies on SO's entry.
            IntrmPref.Calc.SO.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SO.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SOD.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SOFL.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SOJ.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SON.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SOT.WriteToLibraryName = WriteLib
            IntrmPref.Calc.TOtl.WriteToLibraryName = WriteLib

            IntrmPref.Calc.Axial.WriteToLibraryName = WriteLib
            IntrmPref.Calc.DIP.WriteToLibraryName = WriteLib
            IntrmPref.Calc.DIPS.WriteToLibraryName = WriteLib
            IntrmPref.Calc.PTHConnector.WriteToLibraryName = WriteLib
            IntrmPref.Calc.MTG.WriteToLibraryName = WriteLib
            IntrmPref.Calc.ThOSC.WriteToLibraryName = WriteLib
            IntrmPref.Calc.PGA.WriteToLibraryName = WriteLib
            IntrmPref.Calc.Radial.WriteToLibraryName = WriteLib
            IntrmPref.Calc.SIP.WriteToLibraryName = WriteLib
            IntrmPref.Calc.TestPt.WriteToLibraryName = WriteLib
            IntrmPref.Calc.Th_TO220.WriteToLibraryName = WriteLib
            IntrmPref.Calc.Th_TOCyl.WriteToLibraryName = WriteLib
            IntrmPref.Calc.Wire.WriteToLibraryName = WriteLib
        End If

        ' False means the values were stored, or that no family matched.
        AsnProc = False
        ' This Exit Function is needed; without it execution would fall into skipout and return
        ' True even after a successful store.
        Exit Function

skipout:
        ' True means the input check failed. Nothing after the check in that branch was stored,
        ' and any set-all request stays pending.
        AsnProc = True
        ' tmpProc may already hold values the check wrote. CheckPTHStgInp writes settings before
        ' its last checks, and CheckSMStgInp may stop partway on an exception. None of these is
        ' stored, and the next call reloads tmpProc from the slot.
        Exit Function


    End Function


End Class
