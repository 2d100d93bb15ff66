Partial Public Class SMDCalculatorTests
    ''' <summary>A BGA of pitch 0.8, under the profile's 1.0 for fiducials, gets two, placed where
    ''' their keep-out (2.0 across) clears the silkscreen outline R1 x R2 (9.0, the body) by the
    ''' silk line 0.2 and twice the silk-to-pad gap 0.25: (9.0 + 0.2 + 0.5 + 2.0) / 2 = 5.85 from
    ''' the centre on each axis, rounded down to 0.05.</summary>
    <Fact>
    Public Sub BGA_FiducialsClearTheSilkscreenByTheirKeepOut()
        Dim f = Open("BGA")
        Enter(f, "TxtBx_GARowCnt=10;TxtBx_GAColCnt=10;TxtBx_GARowPitch=0.8;TxtBx_GAColPitch=0.8;TxtBxBGABall=0.45;TxtBxAmin=8.9;TxtBxAmax=9.1;TxtBxBmin=8.9;TxtBxBmax=9.1;TxtBxHmax=1.2")
        Dim LP = LP_Wizard.LandPatrn
        f.Close()
        Assert.Equal({-5.85, -5.85, 5.85, 5.85}, {LP.Fiducials(0).Loc.X, LP.Fiducials(0).Loc.Y, LP.Fiducials(1).Loc.X, LP.Fiducials(1).Loc.Y})
    End Sub
End Class
