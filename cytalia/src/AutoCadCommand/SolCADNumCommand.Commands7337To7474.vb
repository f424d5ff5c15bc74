Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each method here registers one command whose global name is its code, so typing 7337 at the
    ''' command line runs this method. The range runs from 7337 through 7474, which is 7474 - 7337 +
    ''' 1 = 138 commands with one method each.
    ''' </summary>
    <CommandMethod("7337", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7337()
        ' The string passed here must be the same text as the command name in the attribute above.
        ' If the two differ, typing one number acts on the other code, and nothing reports the
        ' mismatch at load or run time.
        SolLayerChange("7337")
    End Sub

    ''' <summary>
    ''' Every method below follows the same pattern. The code appears three times in each: in the
    ''' command name, as the method name suffix, and as the argument. All three must change together
    ''' when a method is copied to add a code.
    ''' </summary>
    <CommandMethod("7338", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7338()
        SolLayerChange("7338")
    End Sub

    ''' <summary>
    ''' AutoCAD finds this Sub through its CommandMethod attribute when the assembly loads, so users
    ''' never type the method name. Renaming the Sub alone keeps the command as 7339. Editing the
    ''' attribute text changes what the user must type.
    ''' </summary>
    <CommandMethod("7339", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7339()
        ' Its place in the range is 7339 - 7337 + 1 = 3, so this is the third of the 138 codes.
        SolLayerChange("7339")
    End Sub

    <CommandMethod("7340", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7340()
        ' CommandFlags.UsePickSet keeps objects selected before 7340 was typed as the pickfirst
        ' selection when the command starts. This lets the shared routine act on a selection made
        ' in advance.
        SolLayerChange("7340")
    End Sub

    ''' <summary>
    ''' No Modal flag is written, but Modal is the zero value of CommandFlags. Combining it with
    ''' UsePickSet therefore changes nothing, and 7341 runs as an ordinary modal command that cannot
    ''' be started transparently inside another command.
    ''' </summary>
    <CommandMethod("7341", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7341()
        SolLayerChange("7341")
    End Sub

    <CommandMethod("7342", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7342()
        ' The Sub takes no parameters and returns nothing. The literal passed on this line is the
        ' only thing that tells 7342 apart from its neighbours when the shared routine runs.
        SolLayerChange("7342")
    End Sub

    ''' <summary>
    ''' These are instance methods rather than Shared ones. AutoCAD creates one SolCADNumCommand
    ''' object per document the first time such a command runs there, and reuses it for later
    ''' commands in that drawing.
    ''' </summary>
    <CommandMethod("7343", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7343()
        ' Any instance field the shared routine reads or writes is therefore kept per drawing. It
        ' is common to all 138 codes run in that drawing, 7343 included, and is not carried over
        ' to another open drawing.
        SolLayerChange("7343")
    End Sub

    ''' <summary>
    ''' The order of declarations in the class has no effect on dispatch. Typing 7344 runs this Sub
    ''' because of its attribute text, not because it sits after 7343.
    ''' </summary>
    <CommandMethod("7344", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7344()
        SolLayerChange("7344")
    End Sub

    <CommandMethod("7345", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7345()
        ' The argument is a String literal, not an Integer. The shared routine receives the four
        ' characters 7345, and a mistyped literal would still compile and run with no error.
        SolLayerChange("7345")
    End Sub

    ''' <summary>
    ''' This CommandMethod constructor takes only a global name and flags. The command's local name
    ''' is therefore the same text, 7346, as the global one.
    ''' </summary>
    <CommandMethod("7346", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7346()
        SolLayerChange("7346")
    End Sub

    <CommandMethod("7347", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7347()
        ' There is no Try block here, so an exception thrown by the shared routine for 7347
        ' propagates out of this Sub unchanged.
        SolLayerChange("7347")
    End Sub

    <CommandMethod("7348", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7348()
        SolLayerChange("7348")
    End Sub

    <CommandMethod("7349", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7349()
        SolLayerChange("7349")
    End Sub

    ''' <summary>
    ''' Worked position: 7350 - 7337 + 1 = 14. The call on the next line is the same as for every
    ''' other code, with only the literal differing.
    ''' </summary>
    <CommandMethod("7350", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7350()
        SolLayerChange("7350")
    End Sub

    <CommandMethod("7351", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7351()
        SolLayerChange("7351")
    End Sub

    <CommandMethod("7352", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7352()
        SolLayerChange("7352")
    End Sub

    <CommandMethod("7353", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7353()
        SolLayerChange("7353")
    End Sub

    <CommandMethod("7354", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7354()
        SolLayerChange("7354")
    End Sub

    <CommandMethod("7355", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7355()
        SolLayerChange("7355")
    End Sub

    <CommandMethod("7356", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7356()
        SolLayerChange("7356")
    End Sub

    ''' <summary>
    ''' Worked position: 7357 - 7337 + 1 = 21, so twenty codes precede this one and 117 follow it.
    ''' </summary>
    <CommandMethod("7357", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7357()
        SolLayerChange("7357")
    End Sub

    <CommandMethod("7358", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7358()
        SolLayerChange("7358")
    End Sub

    <CommandMethod("7359", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7359()
        SolLayerChange("7359")
    End Sub

    <CommandMethod("7360", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7360()
        SolLayerChange("7360")
    End Sub

    <CommandMethod("7361", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7361()
        SolLayerChange("7361")
    End Sub

    <CommandMethod("7362", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7362()
        SolLayerChange("7362")
    End Sub

    <CommandMethod("7363", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7363()
        SolLayerChange("7363")
    End Sub

    <CommandMethod("7364", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7364()
        SolLayerChange("7364")
    End Sub

    <CommandMethod("7365", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7365()
        SolLayerChange("7365")
    End Sub

    <CommandMethod("7366", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7366()
        SolLayerChange("7366")
    End Sub

    ''' <summary>
    ''' Worked position: 7367 - 7337 + 1 = 31. A code's place in the range can always be found this
    ''' way, because the codes run in steps of one with no gaps.
    ''' </summary>
    <CommandMethod("7367", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7367()
        SolLayerChange("7367")
    End Sub

    <CommandMethod("7368", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7368()
        SolLayerChange("7368")
    End Sub

    <CommandMethod("7369", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7369()
        SolLayerChange("7369")
    End Sub

    <CommandMethod("7370", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7370()
        SolLayerChange("7370")
    End Sub

    <CommandMethod("7371", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7371()
        SolLayerChange("7371")
    End Sub

    <CommandMethod("7372", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7372()
        SolLayerChange("7372")
    End Sub

    <CommandMethod("7373", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7373()
        SolLayerChange("7373")
    End Sub

    <CommandMethod("7374", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7374()
        SolLayerChange("7374")
    End Sub

    ''' <summary>
    ''' Worked position: 7375 - 7337 + 1 = 39, with 7474 - 7375 = 99 further codes after this one.
    ''' </summary>
    <CommandMethod("7375", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7375()
        SolLayerChange("7375")
    End Sub

    <CommandMethod("7376", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7376()
        SolLayerChange("7376")
    End Sub

    <CommandMethod("7377", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7377()
        SolLayerChange("7377")
    End Sub

    <CommandMethod("7378", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7378()
        SolLayerChange("7378")
    End Sub

    ''' <summary>
    ''' Two Subs with the same name do not compile, so the SolNumberCommand suffix catches a
    ''' duplicated copy at build time. Two attributes carrying the same command text are not related
    ''' by the compiler at all.
    ''' </summary>
    <CommandMethod("7379", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7379()
        SolLayerChange("7379")
    End Sub

    <CommandMethod("7380", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7380()
        SolLayerChange("7380")
    End Sub

    <CommandMethod("7381", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7381()
        SolLayerChange("7381")
    End Sub

    <CommandMethod("7382", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7382()
        SolLayerChange("7382")
    End Sub

    <CommandMethod("7383", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7383()
        SolLayerChange("7383")
    End Sub

    ''' <summary>
    ''' Worked position: 7384 - 7337 + 1 = 48, leaving 138 - 48 = 90 codes still to come.
    ''' </summary>
    <CommandMethod("7384", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7384()
        SolLayerChange("7384")
    End Sub

    <CommandMethod("7385", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7385()
        SolLayerChange("7385")
    End Sub

    <CommandMethod("7386", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7386()
        SolLayerChange("7386")
    End Sub

    <CommandMethod("7387", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7387()
        SolLayerChange("7387")
    End Sub

    <CommandMethod("7388", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7388()
        SolLayerChange("7388")
    End Sub

    <CommandMethod("7389", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7389()
        SolLayerChange("7389")
    End Sub

    <CommandMethod("7390", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7390()
        SolLayerChange("7390")
    End Sub

    <CommandMethod("7391", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7391()
        SolLayerChange("7391")
    End Sub

    ''' <summary>
    ''' Worked position: 7392 - 7337 + 1 = 56.
    ''' </summary>
    <CommandMethod("7392", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7392()
        SolLayerChange("7392")
    End Sub

    <CommandMethod("7393", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7393()
        SolLayerChange("7393")
    End Sub

    <CommandMethod("7394", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7394()
        SolLayerChange("7394")
    End Sub

    <CommandMethod("7395", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7395()
        SolLayerChange("7395")
    End Sub

    <CommandMethod("7396", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7396()
        SolLayerChange("7396")
    End Sub

    <CommandMethod("7397", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7397()
        SolLayerChange("7397")
    End Sub

    <CommandMethod("7398", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7398()
        SolLayerChange("7398")
    End Sub

    <CommandMethod("7399", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7399()
        SolLayerChange("7399")
    End Sub

    ''' <summary>
    ''' Worked position: 7400 - 7337 + 1 = 64. The codes move from the 73xx block to the 74xx block
    ''' here, and the literal stays four characters long on both sides of that step.
    ''' </summary>
    <CommandMethod("7400", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7400()
        SolLayerChange("7400")
    End Sub

    <CommandMethod("7401", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7401()
        SolLayerChange("7401")
    End Sub

    <CommandMethod("7402", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7402()
        SolLayerChange("7402")
    End Sub

    <CommandMethod("7403", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7403()
        SolLayerChange("7403")
    End Sub

    <CommandMethod("7404", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7404()
        SolLayerChange("7404")
    End Sub

    ''' <summary>
    ''' Worked position: 7405 - 7337 + 1 = 69, which is 138 / 2. This Sub closes the first half of
    ''' the range.
    ''' </summary>
    <CommandMethod("7405", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7405()
        SolLayerChange("7405")
    End Sub

    ''' <summary>
    ''' 7406 opens the second half, which also holds 69 codes, from 7406 through 7474.
    ''' </summary>
    <CommandMethod("7406", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7406()
        SolLayerChange("7406")
    End Sub

    <CommandMethod("7407", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7407()
        SolLayerChange("7407")
    End Sub

    <CommandMethod("7408", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7408()
        SolLayerChange("7408")
    End Sub

    <CommandMethod("7409", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7409()
        SolLayerChange("7409")
    End Sub

    <CommandMethod("7410", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7410()
        SolLayerChange("7410")
    End Sub

    <CommandMethod("7411", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7411()
        SolLayerChange("7411")
    End Sub

    ''' <summary>
    ''' Removing UsePickSet from this attribute only would make AutoCAD clear any pre-selection when
    ''' 7412 starts. That single code would then no longer see objects picked beforehand, while all
    ''' the others still would.
    ''' </summary>
    <CommandMethod("7412", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7412()
        SolLayerChange("7412")
    End Sub

    <CommandMethod("7413", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7413()
        SolLayerChange("7413")
    End Sub

    <CommandMethod("7414", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7414()
        SolLayerChange("7414")
    End Sub

    <CommandMethod("7415", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7415()
        SolLayerChange("7415")
    End Sub

    <CommandMethod("7416", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7416()
        SolLayerChange("7416")
    End Sub

    <CommandMethod("7417", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7417()
        SolLayerChange("7417")
    End Sub

    <CommandMethod("7418", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7418()
        SolLayerChange("7418")
    End Sub

    <CommandMethod("7419", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7419()
        SolLayerChange("7419")
    End Sub

    ''' <summary>
    ''' Worked position: 7420 - 7337 + 1 = 84.
    ''' </summary>
    <CommandMethod("7420", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7420()
        SolLayerChange("7420")
    End Sub

    <CommandMethod("7421", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7421()
        SolLayerChange("7421")
    End Sub

    <CommandMethod("7422", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7422()
        SolLayerChange("7422")
    End Sub

    <CommandMethod("7423", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7423()
        SolLayerChange("7423")
    End Sub

    <CommandMethod("7424", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7424()
        SolLayerChange("7424")
    End Sub

    <CommandMethod("7425", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7425()
        SolLayerChange("7425")
    End Sub

    <CommandMethod("7426", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7426()
        SolLayerChange("7426")
    End Sub

    <CommandMethod("7427", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7427()
        SolLayerChange("7427")
    End Sub

    ''' <summary>
    ''' Searching the class for the text 7428 finds the attribute, the method suffix and the literal
    ''' together. All three hits should sit inside this one Sub.
    ''' </summary>
    <CommandMethod("7428", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7428()
        SolLayerChange("7428")
    End Sub

    <CommandMethod("7429", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7429()
        SolLayerChange("7429")
    End Sub

    <CommandMethod("7430", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7430()
        SolLayerChange("7430")
    End Sub

    <CommandMethod("7431", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7431()
        SolLayerChange("7431")
    End Sub

    <CommandMethod("7432", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7432()
        SolLayerChange("7432")
    End Sub

    <CommandMethod("7433", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7433()
        SolLayerChange("7433")
    End Sub

    <CommandMethod("7434", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7434()
        SolLayerChange("7434")
    End Sub

    <CommandMethod("7435", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7435()
        SolLayerChange("7435")
    End Sub

    ''' <summary>
    ''' Worked position: 7436 - 7337 + 1 = 100, so this is the hundredth code in the range.
    ''' </summary>
    <CommandMethod("7436", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7436()
        ' As with every code, the literal matches the attribute above, so typing 7436 hands "7436"
        ' to the shared routine.
        SolLayerChange("7436")
    End Sub

    <CommandMethod("7437", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7437()
        SolLayerChange("7437")
    End Sub

    <CommandMethod("7438", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7438()
        SolLayerChange("7438")
    End Sub

    <CommandMethod("7439", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7439()
        SolLayerChange("7439")
    End Sub

    <CommandMethod("7440", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7440()
        SolLayerChange("7440")
    End Sub

    <CommandMethod("7441", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7441()
        SolLayerChange("7441")
    End Sub

    <CommandMethod("7442", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7442()
        SolLayerChange("7442")
    End Sub

    <CommandMethod("7443", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7443()
        SolLayerChange("7443")
    End Sub

    ''' <summary>
    ''' Worked position: 7444 - 7337 + 1 = 108, with 30 codes remaining.
    ''' </summary>
    <CommandMethod("7444", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7444()
        SolLayerChange("7444")
    End Sub

    <CommandMethod("7445", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7445()
        SolLayerChange("7445")
    End Sub

    <CommandMethod("7446", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7446()
        SolLayerChange("7446")
    End Sub

    <CommandMethod("7447", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7447()
        SolLayerChange("7447")
    End Sub

    <CommandMethod("7448", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7448()
        SolLayerChange("7448")
    End Sub

    <CommandMethod("7449", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7449()
        SolLayerChange("7449")
    End Sub

    <CommandMethod("7450", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7450()
        SolLayerChange("7450")
    End Sub

    <CommandMethod("7451", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7451()
        SolLayerChange("7451")
    End Sub

    ''' <summary>
    ''' Worked position: 7452 - 7337 + 1 = 116, leaving 138 - 116 = 22 codes after it.
    ''' </summary>
    <CommandMethod("7452", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7452()
        SolLayerChange("7452")
    End Sub

    <CommandMethod("7453", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7453()
        SolLayerChange("7453")
    End Sub

    <CommandMethod("7454", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7454()
        SolLayerChange("7454")
    End Sub

    <CommandMethod("7455", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7455()
        SolLayerChange("7455")
    End Sub

    <CommandMethod("7456", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7456()
        SolLayerChange("7456")
    End Sub

    <CommandMethod("7457", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7457()
        SolLayerChange("7457")
    End Sub

    <CommandMethod("7458", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7458()
        SolLayerChange("7458")
    End Sub

    <CommandMethod("7459", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7459()
        SolLayerChange("7459")
    End Sub

    ''' <summary>
    ''' Worked position: 7460 - 7337 + 1 = 124.
    ''' </summary>
    <CommandMethod("7460", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7460()
        SolLayerChange("7460")
    End Sub

    <CommandMethod("7461", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7461()
        SolLayerChange("7461")
    End Sub

    <CommandMethod("7462", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7462()
        SolLayerChange("7462")
    End Sub

    <CommandMethod("7463", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7463()
        SolLayerChange("7463")
    End Sub

    <CommandMethod("7464", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7464()
        SolLayerChange("7464")
    End Sub

    <CommandMethod("7465", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7465()
        SolLayerChange("7465")
    End Sub

    <CommandMethod("7466", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7466()
        SolLayerChange("7466")
    End Sub

    <CommandMethod("7467", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7467()
        SolLayerChange("7467")
    End Sub

    ''' <summary>
    ''' Worked position: 7468 - 7337 + 1 = 132. Six more codes follow, through 7474.
    ''' </summary>
    <CommandMethod("7468", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7468()
        SolLayerChange("7468")
    End Sub

    <CommandMethod("7469", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7469()
        SolLayerChange("7469")
    End Sub

    <CommandMethod("7470", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7470()
        SolLayerChange("7470")
    End Sub

    <CommandMethod("7471", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7471()
        SolLayerChange("7471")
    End Sub

    <CommandMethod("7472", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7472()
        SolLayerChange("7472")
    End Sub

    ''' <summary>
    ''' Worked position: 7473 - 7337 + 1 = 137, the next-to-last code before the closing 7474.
    ''' </summary>
    <CommandMethod("7473", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7473()
        ' The call is identical in form to those of the other codes. No further work happens in
        ' this Sub after the shared routine returns.
        SolLayerChange("7473")
    End Sub

    ''' <summary>
    ''' This is the last code in the range. A number above 7474, or below 7337, is not registered by
    ''' this class, so typing it does not reach the shared routine through these methods.
    ''' </summary>
    <CommandMethod("7474", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7474()
        ' The highest code is passed the same way as all the others. There is no bounds check
        ' here, because each method can only ever pass its own fixed code.
        SolLayerChange("7474")
    End Sub

End Class
End Namespace
