' Registers 138 consecutive AutoCAD commands, named by the four-digit strings 5405 through 5542,
' and sends each one to SolLayerChange with its own name as the only argument. The Runtime import
' supplies CommandMethodAttribute and CommandFlags. The handlers hold no state and no logic of
' their own. The number the user types is the only thing that tells one call from another, so
' every difference in behaviour between commands is decided inside SolLayerChange. Every command
' carries UsePickSet, so objects the user picked before typing the number are still available when
' SolLayerChange runs.
Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' The first argument of CommandMethod is the name typed at the AutoCAD prompt, and it matches
    ''' the string passed to SolLayerChange below. The two must be edited together: if the attribute
    ''' said 5405 and the call said 5406, typing 5405 would run the behaviour meant for 5406.
    ''' </summary>
    <CommandMethod("5405", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5405()
        ' The argument is a String literal, so SolLayerChange receives exactly the registered text
        ' "5405", with no numeric conversion between the prompt and the call.
        SolLayerChange("5405")
    End Sub

    ''' <summary>
    ''' UsePickSet tells AutoCAD to keep the pickfirst selection when this command starts. A user
    ''' can therefore select objects first and then type 5406. Without the flag, that earlier
    ''' selection would be cleared before SolLayerChange could read it.
    ''' </summary>
    <CommandMethod("5406", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5406()
        SolLayerChange("5406")
    End Sub

    <CommandMethod("5407", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5407()
        SolLayerChange("5407")
    End Sub

    <CommandMethod("5408", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5408()
        SolLayerChange("5408")
    End Sub

    <CommandMethod("5409", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5409()
        SolLayerChange("5409")
    End Sub

    <CommandMethod("5410", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5410()
        SolLayerChange("5410")
    End Sub

    ''' <summary>
    ''' These are instance methods, not Shared ones. AutoCAD therefore creates an instance of
    ''' SolCADNumCommand for a document the first time one of these commands runs there, and reuses
    ''' it for later commands in that document. Any instance fields the class has are per document.
    ''' </summary>
    <CommandMethod("5411", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5411()
        SolLayerChange("5411")
    End Sub

    <CommandMethod("5412", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5412()
        SolLayerChange("5412")
    End Sub

    <CommandMethod("5413", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5413()
        SolLayerChange("5413")
    End Sub

    <CommandMethod("5414", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5414()
        SolLayerChange("5414")
    End Sub

    <CommandMethod("5415", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5415()
        SolLayerChange("5415")
    End Sub

    <CommandMethod("5416", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5416()
        SolLayerChange("5416")
    End Sub

    <CommandMethod("5417", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5417()
        ' Nothing here catches exceptions. Anything thrown inside SolLayerChange leaves this
        ' handler and reaches AutoCAD's command dispatch.
        SolLayerChange("5417")
    End Sub

    <CommandMethod("5418", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5418()
        SolLayerChange("5418")
    End Sub

    <CommandMethod("5419", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5419()
        SolLayerChange("5419")
    End Sub

    <CommandMethod("5420", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5420()
        SolLayerChange("5420")
    End Sub

    <CommandMethod("5421", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5421()
        SolLayerChange("5421")
    End Sub

    <CommandMethod("5422", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5422()
        SolLayerChange("5422")
    End Sub

    <CommandMethod("5423", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5423()
        ' UsePickSet is the only flag set, so the command is modal. It cannot be started
        ' transparently while another command is in progress.
        SolLayerChange("5423")
    End Sub

    <CommandMethod("5424", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5424()
        SolLayerChange("5424")
    End Sub

    <CommandMethod("5425", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5425()
        SolLayerChange("5425")
    End Sub

    <CommandMethod("5426", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5426()
        SolLayerChange("5426")
    End Sub

    <CommandMethod("5427", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5427()
        SolLayerChange("5427")
    End Sub

    <CommandMethod("5428", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5428()
        SolLayerChange("5428")
    End Sub

    <CommandMethod("5429", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5429()
        SolLayerChange("5429")
    End Sub

    <CommandMethod("5430", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5430()
        SolLayerChange("5430")
    End Sub

    <CommandMethod("5431", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5431()
        SolLayerChange("5431")
    End Sub

    <CommandMethod("5432", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5432()
        SolLayerChange("5432")
    End Sub

    <CommandMethod("5433", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5433()
        ' For example, typing 5433 at the command prompt dispatches to SolNumberCommand5433. That
        ' method calls SolLayerChange("5433") and adds nothing before or after the call.
        SolLayerChange("5433")
    End Sub

    <CommandMethod("5434", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5434()
        SolLayerChange("5434")
    End Sub

    <CommandMethod("5435", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5435()
        SolLayerChange("5435")
    End Sub

    <CommandMethod("5436", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5436()
        SolLayerChange("5436")
    End Sub

    <CommandMethod("5437", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5437()
        SolLayerChange("5437")
    End Sub

    <CommandMethod("5438", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5438()
        SolLayerChange("5438")
    End Sub

    <CommandMethod("5439", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5439()
        SolLayerChange("5439")
    End Sub

    <CommandMethod("5440", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5440()
        SolLayerChange("5440")
    End Sub

    <CommandMethod("5441", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5441()
        SolLayerChange("5441")
    End Sub

    <CommandMethod("5442", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5442()
        SolLayerChange("5442")
    End Sub

    <CommandMethod("5443", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5443()
        SolLayerChange("5443")
    End Sub

    <CommandMethod("5444", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5444()
        SolLayerChange("5444")
    End Sub

    <CommandMethod("5445", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5445()
        SolLayerChange("5445")
    End Sub

    <CommandMethod("5446", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5446()
        SolLayerChange("5446")
    End Sub

    <CommandMethod("5447", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5447()
        SolLayerChange("5447")
    End Sub

    <CommandMethod("5448", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5448()
        SolLayerChange("5448")
    End Sub

    <CommandMethod("5449", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5449()
        SolLayerChange("5449")
    End Sub

    ''' <summary>
    ''' Each handler has the same shape: an attribute, a parameterless Sub, and one call. A new
    ''' number is added by copying this shape and changing the digits in all three places: the
    ''' attribute, the method name and the argument.
    ''' </summary>
    <CommandMethod("5450", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5450()
        SolLayerChange("5450")
    End Sub

    <CommandMethod("5451", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5451()
        SolLayerChange("5451")
    End Sub

    <CommandMethod("5452", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5452()
        SolLayerChange("5452")
    End Sub

    <CommandMethod("5453", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5453()
        SolLayerChange("5453")
    End Sub

    <CommandMethod("5454", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5454()
        SolLayerChange("5454")
    End Sub

    <CommandMethod("5455", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5455()
        SolLayerChange("5455")
    End Sub

    <CommandMethod("5456", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5456()
        SolLayerChange("5456")
    End Sub

    <CommandMethod("5457", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5457()
        SolLayerChange("5457")
    End Sub

    <CommandMethod("5458", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5458()
        SolLayerChange("5458")
    End Sub

    <CommandMethod("5459", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5459()
        SolLayerChange("5459")
    End Sub

    ''' <summary>
    ''' Only one name is given to CommandMethod. That name is therefore both the global command name
    ''' and the localized one, so "5460" is what users type in every language version.
    ''' </summary>
    <CommandMethod("5460", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5460()
        SolLayerChange("5460")
    End Sub

    <CommandMethod("5461", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5461()
        SolLayerChange("5461")
    End Sub

    <CommandMethod("5462", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5462()
        SolLayerChange("5462")
    End Sub

    <CommandMethod("5463", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5463()
        SolLayerChange("5463")
    End Sub

    <CommandMethod("5464", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5464()
        SolLayerChange("5464")
    End Sub

    <CommandMethod("5465", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5465()
        SolLayerChange("5465")
    End Sub

    <CommandMethod("5466", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5466()
        SolLayerChange("5466")
    End Sub

    <CommandMethod("5467", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5467()
        SolLayerChange("5467")
    End Sub

    <CommandMethod("5468", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5468()
        SolLayerChange("5468")
    End Sub

    <CommandMethod("5469", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5469()
        SolLayerChange("5469")
    End Sub

    ''' <summary>
    ''' The run has no gaps. Every integer from 5405 to 5542 is registered as a command here, one
    ''' handler per number.
    ''' </summary>
    <CommandMethod("5470", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5470()
        SolLayerChange("5470")
    End Sub

    <CommandMethod("5471", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5471()
        SolLayerChange("5471")
    End Sub

    <CommandMethod("5472", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5472()
        SolLayerChange("5472")
    End Sub

    <CommandMethod("5473", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5473()
        SolLayerChange("5473")
    End Sub

    <CommandMethod("5474", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5474()
        SolLayerChange("5474")
    End Sub

    <CommandMethod("5475", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5475()
        SolLayerChange("5475")
    End Sub

    <CommandMethod("5476", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5476()
        SolLayerChange("5476")
    End Sub

    <CommandMethod("5477", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5477()
        SolLayerChange("5477")
    End Sub

    <CommandMethod("5478", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5478()
        SolLayerChange("5478")
    End Sub

    <CommandMethod("5479", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5479()
        SolLayerChange("5479")
    End Sub

    <CommandMethod("5480", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5480()
        SolLayerChange("5480")
    End Sub

    <CommandMethod("5481", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5481()
        SolLayerChange("5481")
    End Sub

    ''' <summary>
    ''' The Sub returns nothing and takes no parameters. Whatever the command achieves comes from
    ''' the side effects of SolLayerChange.
    ''' </summary>
    <CommandMethod("5482", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5482()
        SolLayerChange("5482")
    End Sub

    <CommandMethod("5483", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5483()
        SolLayerChange("5483")
    End Sub

    <CommandMethod("5484", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5484()
        SolLayerChange("5484")
    End Sub

    <CommandMethod("5485", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5485()
        SolLayerChange("5485")
    End Sub

    <CommandMethod("5486", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5486()
        SolLayerChange("5486")
    End Sub

    <CommandMethod("5487", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5487()
        SolLayerChange("5487")
    End Sub

    <CommandMethod("5488", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5488()
        SolLayerChange("5488")
    End Sub

    <CommandMethod("5489", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5489()
        SolLayerChange("5489")
    End Sub

    <CommandMethod("5490", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5490()
        SolLayerChange("5490")
    End Sub

    <CommandMethod("5491", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5491()
        SolLayerChange("5491")
    End Sub

    <CommandMethod("5492", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5492()
        SolLayerChange("5492")
    End Sub

    <CommandMethod("5493", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5493()
        SolLayerChange("5493")
    End Sub

    <CommandMethod("5494", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5494()
        SolLayerChange("5494")
    End Sub

    <CommandMethod("5495", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5495()
        SolLayerChange("5495")
    End Sub

    <CommandMethod("5496", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5496()
        SolLayerChange("5496")
    End Sub

    <CommandMethod("5497", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5497()
        SolLayerChange("5497")
    End Sub

    <CommandMethod("5498", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5498()
        SolLayerChange("5498")
    End Sub

    <CommandMethod("5499", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5499()
        SolLayerChange("5499")
    End Sub

    ''' <summary>
    ''' Passing "5500" as text keeps it exactly four characters. SolLayerChange sees the same form
    ''' whether the number ends in zeros or not.
    ''' </summary>
    <CommandMethod("5500", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5500()
        SolLayerChange("5500")
    End Sub

    <CommandMethod("5501", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5501()
        SolLayerChange("5501")
    End Sub

    <CommandMethod("5502", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5502()
        SolLayerChange("5502")
    End Sub

    <CommandMethod("5503", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5503()
        SolLayerChange("5503")
    End Sub

    <CommandMethod("5504", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5504()
        SolLayerChange("5504")
    End Sub

    <CommandMethod("5505", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5505()
        SolLayerChange("5505")
    End Sub

    <CommandMethod("5506", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5506()
        SolLayerChange("5506")
    End Sub

    <CommandMethod("5507", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5507()
        SolLayerChange("5507")
    End Sub

    <CommandMethod("5508", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5508()
        SolLayerChange("5508")
    End Sub

    <CommandMethod("5509", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5509()
        SolLayerChange("5509")
    End Sub

    <CommandMethod("5510", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5510()
        SolLayerChange("5510")
    End Sub

    <CommandMethod("5511", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5511()
        SolLayerChange("5511")
    End Sub

    ''' <summary>
    ''' Each number appears exactly once in this run, so no two handlers here compete for the same
    ''' command name.
    ''' </summary>
    <CommandMethod("5512", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5512()
        SolLayerChange("5512")
    End Sub

    <CommandMethod("5513", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5513()
        SolLayerChange("5513")
    End Sub

    <CommandMethod("5514", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5514()
        SolLayerChange("5514")
    End Sub

    <CommandMethod("5515", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5515()
        SolLayerChange("5515")
    End Sub

    <CommandMethod("5516", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5516()
        SolLayerChange("5516")
    End Sub

    <CommandMethod("5517", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5517()
        SolLayerChange("5517")
    End Sub

    <CommandMethod("5518", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5518()
        SolLayerChange("5518")
    End Sub

    <CommandMethod("5519", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5519()
        SolLayerChange("5519")
    End Sub

    <CommandMethod("5520", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5520()
        SolLayerChange("5520")
    End Sub

    <CommandMethod("5521", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5521()
        SolLayerChange("5521")
    End Sub

    ''' <summary>
    ''' Like the others, this handler reads no input of its own. Any prompting, selection reading or
    ''' drawing changes happen inside SolLayerChange, and any pre-selected objects reach it through
    ''' the pickfirst set.
    ''' </summary>
    <CommandMethod("5522", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5522()
        SolLayerChange("5522")
    End Sub

    <CommandMethod("5523", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5523()
        SolLayerChange("5523")
    End Sub

    <CommandMethod("5524", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5524()
        SolLayerChange("5524")
    End Sub

    <CommandMethod("5525", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5525()
        SolLayerChange("5525")
    End Sub

    <CommandMethod("5526", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5526()
        SolLayerChange("5526")
    End Sub

    <CommandMethod("5527", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5527()
        SolLayerChange("5527")
    End Sub

    <CommandMethod("5528", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5528()
        SolLayerChange("5528")
    End Sub

    <CommandMethod("5529", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5529()
        SolLayerChange("5529")
    End Sub

    <CommandMethod("5530", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5530()
        SolLayerChange("5530")
    End Sub

    <CommandMethod("5531", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5531()
        SolLayerChange("5531")
    End Sub

    <CommandMethod("5532", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5532()
        SolLayerChange("5532")
    End Sub

    <CommandMethod("5533", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5533()
        SolLayerChange("5533")
    End Sub

    <CommandMethod("5534", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5534()
        SolLayerChange("5534")
    End Sub

    <CommandMethod("5535", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5535()
        SolLayerChange("5535")
    End Sub

    <CommandMethod("5536", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5536()
        SolLayerChange("5536")
    End Sub

    <CommandMethod("5537", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5537()
        SolLayerChange("5537")
    End Sub

    <CommandMethod("5538", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5538()
        SolLayerChange("5538")
    End Sub

    <CommandMethod("5539", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5539()
        SolLayerChange("5539")
    End Sub

    <CommandMethod("5540", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5540()
        SolLayerChange("5540")
    End Sub

    <CommandMethod("5541", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5541()
        SolLayerChange("5541")
    End Sub

    ''' <summary>
    ''' The last command in the run, 5542, passes its name to SolLayerChange just like the rest.
    ''' Extending the range means adding handlers after this one in the same pattern.
    ''' </summary>
    <CommandMethod("5542", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5542()
        SolLayerChange("5542")
    End Sub

End Class
End Namespace
