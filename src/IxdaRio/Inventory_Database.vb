' Looks up the flavour text for an inventory item by its display name. One shared function
' compares the given name against a fixed list of string literals. It returns the matching
' description, or an empty string when nothing matches. Nothing is stored between calls and no
' setup is needed, so callers may invoke it at any time and in any order. Adding an item means
' adding one Case with its exact name and its text.
Namespace IxdaRio
''' <summary>
''' The class has no fields or instance members, so creating an instance gains nothing; everything
''' is reached through the shared function.
''' </summary>
Public Class Inventory_Database

    ''' <summary>
    ''' Returns the description for name by exact string match. Every text in the table is
    ''' non-empty, so a result of "" reliably means the name was not recognised. Because the
    ''' function is Shared, callers write Inventory_Database.GrabInvInfo("Comet Ice") and need no
    ''' object.
    ''' </summary>
    Public Shared Function GrabInvInfo(ByVal name As String) As String
        ' Cases are tried from top to bottom and the first equal literal wins. Under VB's default
        ' Option Compare Binary the comparison is ordinal and case-sensitive. So "comet ice", or
        ' "Comet Ice " with a trailing space, misses and falls through to the empty result. VB
        ' string comparison treats a Nothing name as equal to an empty string, and since no Case
        ' is empty, Nothing also ends at the final Return.
        Select Case name
            Case "Ourti Easter Egg Finder"
                ' This is the only entry built from two pieces. The & joins them with vbCrLf, so
                ' the returned text holds a carriage return and line feed and displays on two
                ' lines. The trailing underscore only continues the source line and adds nothing
                ' to the string.
                Return "A strange device sold to you for an obvious amount more than it costs to make. The instruction manual says it can be used with a ship's 'Info Scanner'" & vbCrLf & _
                    " to find traces of Easter Eggs."
                '=====================
                'SHIP-EXCLUSIVE CRAP
                '=====================
            Case "Rover Flotation Device"
                ' Keys in this group are plain words, and their spelling, spacing and capitals
                ' must match what the caller passes, character for character.
                Return "A flotation device meant to keep a rover from sinking. Might come in handy on some of those island-ey planets!"
            Case "Organic Material"
                Return "Gathered from a Comet, it is a pile of early evolution organics. So essentially it's a bunch of bacteria."
            Case "Defective Drone Core"
                Return "The core of a scouter unit, in good conditions these are said to be quite valuable. The technology within is beyond our understanding."
            Case "Advanced Diode"
                Return "Some sort of Light Emitting Diode, it's covered in epoxy and smells vaguely like a vape pen."
            Case "Comet Ice"
                Return "It's not really all that special, just some compacted space ice. It is really shiny though."
                '=====================
                'Booksellers
                '=====================
            Case "Blebvella"
                Return "A book full of Bloblian religious stories dating back to the dawn of their civilization."
            Case "Subatomic Blob Theory"
                Return "A Bleblian book with extensive information about a theory describing a model of the universe where at it's core everything is made up of little blobs that vary in viscosity."
            Case "Blence"
                Return "Blob currency, made of their own organic material to keep it's value tied to how many Blobs exist."
                '=====================
                'Jam Dude's currency
                '=====================
            Case "Vladle"
                ' Vladle and Staluble return texts that differ only in "very" versus "extremely",
                ' so the two stay parallel only if both are edited together.
                Return "A very poorly made coin used as Djelven currency, it seems to be pure silver."
            Case "Staluble"
                Return "An extremely poorly made coin used as Djelven currency, it seems to be pure silver."
                '=====================
                'Female owner in Taz
                '=====================
            Case "Pay Band"
                ' The ™ sign is a non-ASCII character, so the source file's encoding must be kept
                ' when editing, or the returned text may change.
                Return "The Payme Square™ is a wrist... erm tentacle? watch designed to make payments faster while in marketplaces. Compatible with most intergalactic banks!"
                '=====================
                'Skia inventory drop
                '=====================
            Case "Aphone"
                Return "An old cellular phone designed for taking self portrait images, hard to find one that isn't shattered."
            Case "Vilakian Neural Link"
                Return "This scary spiky claw is designed to connect to the brain of a Vilak in order to allow them to explore the Universe from home."
            Case "Photograph of Maeji Soldier"
                Return "An ancient photo of a Maeji soldier before their singularity attempt, you can see something burning in the background."
                '=====================
                'Jera drop
                '=====================
            Case "Daalvan Rug"
                Return "A colourful rug with stunning designs made into it, commonly found on the walls of their homes. They make for a nice decorative piece."
            ' The question mark is part of the key, so a caller must pass "Horns?" including it,
            ' or the lookup returns "".
            Case "Horns?"
                Return "It seems to be a headband with horns. Why would a species with horns want an extra set?"
                '=====================
                'Holiday Dust
                '=====================
            Case "Holiday Dust - Yellow"
                ' The four Holiday Dust entries share one sentence and differ only in the quoted
                ' colour name at the end, so a change to the shared wording has to be made in all
                ' four.
                Return "Coloured dust used during a holiday to throw on friends, family, and strangers. This container holds 'Haldi Yellow'"
            Case "Holiday Dust - Blue"
                Return "Coloured dust used during a holiday to throw on friends, family, and strangers. This container holds 'Jacaranda Blue'"
            Case "Holiday Dust - Red"
                Return "Coloured dust used during a holiday to throw on friends, family, and strangers. This container holds 'Palash Red'"
            Case "Holiday Dust - Magenta"
                Return "Coloured dust used during a holiday to throw on friends, family, and strangers. This container holds 'Beetroot Magenta'"
                '=====================
                'Mobs
                '=====================
            Case "Model II Enforcer"
                ' The leading identifier belongs to the display text and is returned exactly as
                ' written; it plays no part in matching.
                Return "Em2_04168, this was an older scout used to see that Universal laws are obeyed. This one is damaged beyond repair."
            Case "Engine Badge"
                Return "A metal badge that represents the type of engine inside a ship, this one is popular despite not being all that good."
            Case "Root of Purple"
                Return "An intergalactic drug sold commonly on the black markets."
                '=====================
                'Djelv stuff
                '=====================
            Case "Djelv Ship Key"
                ' "Djelv Ship Key" and the later "Daalv Ship Key" are separate keys. The Daalv
                ' text refers to this item only in words, and each lookup stands alone.
                Return "A Key used to start any common Djelv Ship, Why have every ship use the same key?"
                '=====================
                'Blob bartender
                '=====================
            Case "Blob Promise Cookie"
                Return "A Cookie eaten during some kind of religious ritual, meant to signify some kind of promise."
            Case "Slimy Shard"
                Return "A shard of something bigger, made of a hardened gelatinous material."
            Case "Fluid Food Pack"
                Return "A food Container meant to enable someone to eat while bedridden."
            Case "Ship Debugger"
                Return "A tool used to debug common problems in ships, though this one is a bit out of date."
            Case "LiveTranslator Ultra mk.5"
                Return "A device used to translate other alien languages on the fly, it works.... 70% of the time."
            Case "Door Checker"
                Return "A device that alerts you when your door is open or not, though you could also just look at the door."
            Case "Intergalactic Tablet Holder"
                Return "A vest that holds your Comms Tablet, thankfully the govt. back on earth made a much more stylish one."
            ' This key has no space, unlike most multi-word keys here, so "Order Button" does not
            ' match and returns "".
            Case "OrderButton"
                Return "A one-time use button that can order a product for you that you afterwards can discard."

                '=====================
                'NEW DROPS
                '=====================
            Case "Bleblian Necklace"
                Return "If an alien is made out of jello, how does it wear a necklace? Either way, this necklace is popular with Blobs that need a constant reminder."
            ' "A Pencil" and "A Gold Watch" include the article in the key, so "Pencil" alone
            ' falls through to the empty result.
            Case "A Pencil"
                Return "A common writing utensil used mostly by artists and children, can also according to legends be used to murder people at a bar."
            Case "A Gold Watch"
                Return "A device used to tell what time of day it is on Earth, oddly expensive considering how many objects tell you the time in a less convoluted way."
            ' The four playing-card keys return the identical string and only the suit in the key
            ' differs. A caller that needs the suit must keep the name, because the description
            ' cannot tell the cards apart.
            Case "'Heart' Playing Card"
                Return "A card of paper with a special design on it for playing quick games with others."
            Case "'Diamond' Playing Card"
                Return "A card of paper with a special design on it for playing quick games with others."
            Case "'Spade' Playing Card"
                Return "A card of paper with a special design on it for playing quick games with others."
            Case "'Clover' Playing Card"
                Return "A card of paper with a special design on it for playing quick games with others."
            Case "Multitool"
                Return "Just in case you need that one tool you just don't have, carry around a card sized version of that tool that barely works!"
            Case "Tracking Chip"
                Return "A Chip used to track and identify it's carrier. Can be used from paying at the store to being enlisted in new tests."
            Case "Visual Implant"
                Return "A rudementary way to restore sight capabilities, eventually replaced with much smaller electronics."
            Case "Vilak Blood"
                Return "A popular black market item, species seek after Vilak for the purpose of studying what might make them so intelligent."
            Case "Food Note"
                Return "A note redeemable for one ration of food. Complex patterns are engraved to detur counterfeits from being made."
            Case "Propaganda Poster"
                Return "A poster stressing the importance of only using your rations to keep everyone fair and equal, or face persecution."
            Case "Advanced Circuit Board"
                Return "A circuit board that controls the main functions of a Maeji soldier's robotic portions."
            Case "Layir"
                Return "Daalvan currency, made out of some kind of organic and metal alloy."
            Case "Green Crystal"
                Return "Made of concentrated organics and radioactive material that has been neutralized into a perfectly clear yet colourful stone."
            Case "Crown"
                Return "Crown of The Maeji King, it's surprisingly cheap."
            Case "Memory Chip"
                Return "A memory drive used for importing artificial memories into a soldier's mind."
            Case "Cyborg Mask"
                Return "Made for a soldier with a damaged skull, it doesn't do much beyond lighting up."
            Case "Eye Drops"
                Return "Used to change the colour of one's iris, this one specifically is to reduce the amount of red."
            Case "Daalv Ship Key"
                Return "Exactly the same as the Djelv ship key, but more gold. Really shiny though."
            Case "Food Card"
                Return "Used to only purchase food, charges straight to the credit account of the cardholder."
            Case "Design Sheet"
                Return "Used to make custom Ship Skin designs. The material can be cut and fitted to any surface."
            Case "Design Tool"
                Return "A drawing utensil that can mark any colour and any texture, used to paint ship skins."
            ' From here the sixteen sticker keys all return the same text, and only the quoted
            ' sound inside the key differs. The single quotes are part of each key. Some sounds
            ' start with a lowercase letter, such as 'knnuhh' and 'ckicck', and because matching
            ' is case-sensitive those must be passed in lowercase.
            Case "'Brruuh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Eerrt' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Kkrrgh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Kukuku' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Kisshh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Vvrrmm' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Chhnnk' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Bububm' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'knnuhh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Wooshh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Mmeeep' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Boough' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Shhuhh' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Eeerrr' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'ckicck' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."
            Case "'Eeeeee' Sticker"
                Return "Often stuck to the back end of a ship, represents a symbol of a favourite ship brand."

            ' Blank lines between Cases have no effect, and the Select still runs as one ordered
            ' list.
            Case "Tinimar"
                Return "A specially made drink that gets rid of radiation, but tastes absolutely terrible."

            ' The shape keys match on the whole string, so "Diamond" here never collides with
            ' "'Diamond' Playing Card". Spellings such as "Octogon" are the keys themselves, and
            ' callers must use the same spelling to get a result.
            Case "Circle"
                Return "A perfect cirle disk, used as entertainment."
            Case "Triangle"
                Return "A perfect Triangle shape, used as entertainment."
            Case "Diamond"
                Return "A perfect Diamond shape, used as entertainment."
            Case "Octogon"
                Return "A perfect Octogon shape, used as entertainment."
            Case "Septagon"
                Return "A perfect Septagon shape, used as entertainment."
            Case "Roob"
                Return "A specially made drink that decreases apetite but causes one to sleep for extended periods of time."

            Case "Drink Mixer"
                Return "A bottle of fluid used by Mataxani to create their strange drinks with special effects."
            Case "Grape Juice"
                Return "It's literally just plain grape juice, no special side effects or anything."
            Case "Mini-Drinks"
                Return "A taste sampler of multiple specially made drinks, probably don't want to test all the side effects at once."
            Case "Bucket of Orange Water"
                Return "Looks very close to magma, but it's room temperature."
            ' "Model III Enforcer" and "Model II Enforcer" are distinct keys with nearly identical
            ' texts, and each returns only its own text.
            Case "Model III Enforcer"
                Return "Em3_39756, this is an older scout used to see that Universal laws are obeyed. It seems to no longer be in service."
            Case "Tesseract"
                Return "A children's toy made to help conceptualize four physical dimensions."
            Case "Species Detector"
                Return "A device created to find nearby species in order to avoid them."
            Case "Photograph of Unknown planet"
                Return "Looks to be a planet full of life, you cna make out a mountain, river, and a massive sky."
            Case "Helmet Piece"
                Return "It seems to be an old helmet, it has electrical connections, yet what is inside looks eerily organic."
            Case "Quest Finder"
                Return "A device made by Ourti to assist with finding locations related to quests."
            Case "Rabbli"
                Return "Dllvian currency, made out of a very heavy metal and engraved finely. Could be a decorative piece."
            ' New entries can go anywhere before End Select, because order matters only when two
            ' Cases share a key. If a key were repeated further down, that later Case would never
            ' be reached, since the first match returns.
            Case "Mothership Core"
                Return "The core of a Skia mothership, used to power the ship and control the drone ships."

        End Select
        ' Reached for any name not listed above, including Nothing and "". The function returns an
        ' empty string rather than raising an error, so a caller that shows the result directly
        ' displays blank text for an unknown item.
        Return ""
    End Function
End Class
End Namespace
