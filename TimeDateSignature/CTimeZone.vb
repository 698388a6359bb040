' Acts as a TimeZone that forwards daylight-change rules, UTC offsets and the standard and
' daylight names to the machine's current time zone, so it reports the same zone as the system and
' keeps no state of its own. It also maps a time zone name to a short abbreviation. The name is
' either the one passed in or, when none is given, the current zone's daylight or standard name,
' chosen by whether the present local time is in daylight saving time. That name is run through an
' ordered chain of case-insensitive substring tests, the first hit decides the result, and a name
' that matches nothing is returned unchanged.
Option Strict Off
Option Explicit On

''' <summary>
''' The ProgId attribute fixes the name under which COM clients create this class, so renaming it
''' changes what those clients must ask for.
''' </summary>
<System.Runtime.InteropServices.ProgId("CTimeZone_NET.CTimeZone")> Public Class CTimeZone
	Inherits TimeZone
	Public Overrides Function GetDaylightChanges(ByVal year As Integer) As System.Globalization.DaylightTime
		' Looks up the rules afresh on every call, so the start, end and delta of daylight time
		' for the given year follow whatever zone the machine is set to at that moment.
		GetDaylightChanges = System.TimeZone.CurrentTimeZone.GetDaylightChanges(year)
	End Function
	Public Overrides Function GetUtcOffset(ByVal time As Date) As TimeSpan
		' The offset is computed for the given moment and includes the daylight shift whenever the
		' system zone says daylight time is in effect then.
		GetUtcOffset = System.TimeZone.CurrentTimeZone.GetUtcOffset(time)
	End Function
	Public Overrides ReadOnly Property StandardName() As String
		Get
			' Read from the system zone on each access; this is the name the abbreviation lookup
			' uses outside daylight time.
			StandardName = System.TimeZone.CurrentTimeZone.StandardName
		End Get
	End Property
	Public Overrides ReadOnly Property DaylightName() As String
		Get
			' Read from the system zone on each access; this is the name the abbreviation lookup
			' uses during daylight time.
			DaylightName = System.TimeZone.CurrentTimeZone.DaylightName
		End Get
	End Property
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' This function returns the Time Zone abbreviated name
	' It can return the name of the current time zone
	' Or if provided with a different time zone name,
	' it will return that's time zone abbreviation
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Function Parameters:
	'
	'  If parameter omitted - Get the current time zone
	'
	'  differentTZ - txt name of a different time zone
	'    example:
	'
	'  tzDisp = theTimeZone.GetTZAbbreviation("Eastern Time")
	'
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Function GetTZAbbreviation(Optional ByRef differentTZ As String = "") As String
		' Holds the single name that every test in the chain below is run against.
		Dim tempTZ As String
		
		' start with assumption that desired result is current time zone name
		' if the different time zone parameters was entered - use instead
		If differentTZ <> "" Then
			' The given name is used as is; the parameter is ByRef but never assigned, so the
			' caller's variable keeps its value. A Nothing argument compares equal to "" in Visual
			' Basic and takes the current-zone path instead.
			tempTZ = differentTZ
		Else
			' Now is local time, so in a zone that observes daylight saving the result switches
			' between the daylight and standard abbreviations across the seasonal change, e.g. CDT
			' in summer and CST in winter for a US central zone.
			If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Now) Then
				tempTZ = System.TimeZone.CurrentTimeZone.DaylightName()
			Else
				tempTZ = System.TimeZone.CurrentTimeZone.StandardName()
			End If
		End If
		
		' The Australian names hold the US ones ("Central Standard Time"), so they are matched first
		If InStr(1, tempTZ, "Australian Central Daylight Time", CompareMethod.Text) Then 
			' InStr returns the 1-based position of the match or 0, and with Option Strict Off any
			' nonzero position counts as True, so each branch fires when its phrase appears
			' anywhere in the name, ignoring case.
			GetTZAbbreviation = "ACDT"
		ElseIf InStr(1, tempTZ, "Australian Central Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "ACST"
		ElseIf InStr(1, tempTZ, "Australian Eastern Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AEDT"
		ElseIf InStr(1, tempTZ, "Australian Eastern Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AEST"
		' Standard US time zones and Daylight time zones
		ElseIf InStr(1, tempTZ, "Eastern Standard Time", CompareMethod.Text) Then
			' Only the phrase has to appear, so a longer name such as "US Eastern Standard Time"
			' also lands here and gives EST.
			GetTZAbbreviation = "EST"
		ElseIf InStr(1, tempTZ, "Eastern Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "EDT"
		ElseIf InStr(1, tempTZ, "Central Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CST"
		ElseIf InStr(1, tempTZ, "Central Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CDT"
		ElseIf InStr(1, tempTZ, "Mountain Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "MST"
		ElseIf InStr(1, tempTZ, "Mountain Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "MDT"
		ElseIf InStr(1, tempTZ, "Pacific Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "PST"
		ElseIf InStr(1, tempTZ, "Pacific Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "PDT"
			
			' The following is a list of World Zone Military and Civil Time Zone Codes
			' See below various other World Time Zones
			' Since only the first letter is shown, if you go over the international
			' date line (if the US is already tomorrow), there is 
			' A = +1:00 relative to GMT and Xray is -12:00 relative to GMT
			
			' If the current Time Zone in the above list - it will never get here
			
		ElseIf InStr(1, tempTZ, "Alpha Time", CompareMethod.Text) Then 
			' The single-letter military zone names are matched on the whole phrase with "Time",
			' so a bare "Alpha" does not match.
			GetTZAbbreviation = "A"
			
			' Collision with Eastern Daylight Time
		ElseIf InStr(1, tempTZ, "Atlantic Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "ADT"
		ElseIf InStr(1, tempTZ, "Alaska Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AKDT"
		ElseIf InStr(1, tempTZ, "Alaska Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AKST"
			
			' Collision with Eastern Standard Time
		ElseIf InStr(1, tempTZ, "Atlantic Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AST"
		ElseIf InStr(1, tempTZ, "Australian Western Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AWDT"
		ElseIf InStr(1, tempTZ, "Australian Western Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "AWST"
		ElseIf InStr(1, tempTZ, "Bravo Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "B"
		ElseIf InStr(1, tempTZ, "British Summer Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "BST"
		ElseIf InStr(1, tempTZ, "Charlie Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "C"
		ElseIf InStr(1, tempTZ, "Central European Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CEDT"
		ElseIf InStr(1, tempTZ, "Central European Summer Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CEST"
		ElseIf InStr(1, tempTZ, "Central European Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CET"
			
			' Collision with Sender's Central Standard Time
		ElseIf InStr(1, tempTZ, "Central Summer(Daylight) Time", CompareMethod.Text) Then 
			' This branch and the US central branch both return CST, so a caller cannot tell the
			' two zones apart from the abbreviation alone.
			GetTZAbbreviation = "CST"
		ElseIf InStr(1, tempTZ, "Christmas Island Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "CXT"
		ElseIf InStr(1, tempTZ, "Delta Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "D"
		ElseIf InStr(1, tempTZ, "Echo Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "E"
		ElseIf InStr(1, tempTZ, "Eastern European Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "EEDT"
		ElseIf InStr(1, tempTZ, "Eastern European Summer Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "EEST"
		ElseIf InStr(1, tempTZ, "Eastern European Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "EET"
			
			' Collision
			'  US Eastern Daylight Time Summer
		ElseIf InStr(1, tempTZ, "Eastern Summer(Daylight) Time", CompareMethod.Text) Then 
			' Returns the same EST as the US eastern branch, so the abbreviation alone does not
			' show which zone was meant.
			GetTZAbbreviation = "EST"
		ElseIf InStr(1, tempTZ, "Foxtrot Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "F"
		ElseIf InStr(1, tempTZ, "Golf Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "G"
		ElseIf InStr(1, tempTZ, "Greenwich Mean Time", CompareMethod.Text) Then 
			' The full phrase is required; an input holding only the letters GMT matches no branch
			' and comes back unchanged.
			GetTZAbbreviation = "GMT"
		ElseIf InStr(1, tempTZ, "Hotel Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "H"
		ElseIf InStr(1, tempTZ, "Heure Avancée de l'Atlantique", CompareMethod.Text) Then 
			' Text comparison ignores case but not accents, so the French names match only when
			' spelled with the accented letter, e.g. "heure avancée du centre" matches but "Heure
			' Avancee du Centre" does not.
			GetTZAbbreviation = "HAA"
		ElseIf InStr(1, tempTZ, "Heure Avancée du Centre", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAC"
		ElseIf InStr(1, tempTZ, "Hawaii-Aleutian Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "HADT"
		ElseIf InStr(1, tempTZ, "Heure Avancée de l'Est", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAE"
		ElseIf InStr(1, tempTZ, "Heure Avancée du Pacifique", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAP"
		ElseIf InStr(1, tempTZ, "Heure Avancée des Rocheuses", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAR"
		ElseIf InStr(1, tempTZ, "Hawaii-Aleutian Standard Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAST"
		ElseIf InStr(1, tempTZ, "Heure Avancée de Terre-Neuve", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAT"
		ElseIf InStr(1, tempTZ, "Heure Avancée du Yukon", CompareMethod.Text) Then 
			GetTZAbbreviation = "HAY"
		ElseIf InStr(1, tempTZ, "Heure Normale de l'Atlantique", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNA"
		ElseIf InStr(1, tempTZ, "Heure Normale du Centre", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNC"
		ElseIf InStr(1, tempTZ, "Heure Normale de l'Est", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNE"
		ElseIf InStr(1, tempTZ, "Heure Normale du Pacifique", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNP"
		ElseIf InStr(1, tempTZ, "Heure Normale des Rocheuses", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNR"
		ElseIf InStr(1, tempTZ, "Heure Normale de Terre-Neuve", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNT"
		ElseIf InStr(1, tempTZ, "Heure Normale du Yukon", CompareMethod.Text) Then 
			GetTZAbbreviation = "HNY"
		ElseIf InStr(1, tempTZ, "India Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "I"
		ElseIf InStr(1, tempTZ, "Irish Summer Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "IST"
		ElseIf InStr(1, tempTZ, "Kilo Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "K"
		ElseIf InStr(1, tempTZ, "Lima Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "L"
		ElseIf InStr(1, tempTZ, "Mike Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "M"
		ElseIf InStr(1, tempTZ, "Mitteleuropäische Sommerzeit", CompareMethod.Text) Then 
			' As with the French names, the umlaut must be present for the German names to match.
			GetTZAbbreviation = "MESZ"
		ElseIf InStr(1, tempTZ, "Mitteleuropäische Zeit", CompareMethod.Text) Then 
			GetTZAbbreviation = "MEZ"
		ElseIf InStr(1, tempTZ, "November Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "N"
		ElseIf InStr(1, tempTZ, "Newfoundland Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "NDT"
		ElseIf InStr(1, tempTZ, "Norfolk (Island) Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "NFT"
		ElseIf InStr(1, tempTZ, "Newfoundland Standard Time", CompareMethod.Text) Then 
			' The Newfoundland daylight and standard phrases differ in a word other than the
			' ending, so these two tests never both match one name.
			GetTZAbbreviation = "NST"
		ElseIf InStr(1, tempTZ, "Oscar Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "O"
		ElseIf InStr(1, tempTZ, "Papa Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "P"
		ElseIf InStr(1, tempTZ, "Quebec Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "Q"
		ElseIf InStr(1, tempTZ, "Romeo Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "R"
		ElseIf InStr(1, tempTZ, "Sierra Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "S"
		ElseIf InStr(1, tempTZ, "Tango Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "T"
		ElseIf InStr(1, tempTZ, "Uniform Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "U"
		ElseIf InStr(1, tempTZ, "Coordinated Universal Time", CompareMethod.Text) Then 
			' Tested after "Uniform Time"; the two phrases share no substring, so their order here
			' does not affect the result.
			GetTZAbbreviation = "UTC"
		ElseIf InStr(1, tempTZ, "Victor Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "V"
		ElseIf InStr(1, tempTZ, "Whiskey Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "W"
		ElseIf InStr(1, tempTZ, "Western European Daylight Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "WEDT"
		ElseIf InStr(1, tempTZ, "Western European Summer Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "WEST"
		ElseIf InStr(1, tempTZ, "Western European Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "WET"
		ElseIf InStr(1, tempTZ, "Western Summer(Daylight) Time", CompareMethod.Text) Then 
			' Both Western branches return WST, so daylight and standard time for this zone give
			' the same abbreviation.
			GetTZAbbreviation = "WST"
		ElseIf InStr(1, tempTZ, "Western Standard Time", CompareMethod.Text) Then 
			' "Australian Western Standard Time" contains this phrase, but the AWST test earlier
			' in the chain catches it first; moving this test above that one would turn AWST into
			' WST.
			GetTZAbbreviation = "WST"
		ElseIf InStr(1, tempTZ, "X-ray Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "X"
		ElseIf InStr(1, tempTZ, "Yankee Time", CompareMethod.Text) Then 
			GetTZAbbreviation = "Y"
		ElseIf InStr(1, tempTZ, "Zulu Time", CompareMethod.Text) Then 
			' The last test in the chain; a name that passes every test, e.g. "Tokyo Standard
			' Time", falls through and is returned in full, so callers must allow for long
			' results.
			GetTZAbbreviation = "Z"
		Else
			' see if Microsoft made one we didn't catch
			GetTZAbbreviation = tempTZ
		End If
	End Function
End Class
