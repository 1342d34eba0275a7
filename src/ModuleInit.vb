''' <summary>
''' Holds the program's shared lookup tables and the routines that set up its main window and
''' dialogs before they are shown. InitLanguage and InitFarw fill the module-wide LangRef and Farw
''' arrays. The other Init routines read LangRef through nthfield with Sprooch + 1 to caption
''' controls in the current language. They also size and place controls from shared values such as
''' MaxPrWidth and MaxPrHeight, and reset shared selection and page state. So InitLanguage must run
''' before any routine that captions a dialog. PrevInstance reports whether another process with the
''' same name as the current one is already running.
''' </summary>
Module ModuleInit
    ''' <summary>
    ''' Indexed 0 to 250. Each filled entry holds four comma-separated texts, in German, French,
    ''' English and Luxembourgish order, so a text must not contain a comma of its own or the fields
    ''' shift.
    ''' </summary>
    Public LangRef(250) As String

    ''' <summary>
    ''' Palette of colours indexed 0 to 30. InitFarw fills only 0 to 29, so Farw(30) keeps the
    ''' default Color value.
    ''' </summary>
    Public Farw(30) As System.Drawing.Color
    ''' <summary>
    ''' Declared at module level so any code in the program can send textual MCI commands through
    ''' winmm. The ANSI entry point is named, so the command and return strings are passed as ANSI
    ''' text.
    ''' </summary>
    Declare Function mciSendString Lib "winmm" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As IntPtr) As Integer

    ''' <summary>
    ''' Fills the caption table once. Entries 208 to 243 and entry 250 are never assigned and stay
    ''' Nothing, so an index in those ranges gives no text.
    ''' </summary>
    Sub InitLanguage()
        LangRef(0) = "Über MiniBook ...,A propos de MiniBook ...,About MiniBook ...,Iwer d'MiniBook ..."
        LangRef(1) = "Neu,Nouveau,New,Nei"
        LangRef(2) = "Öffnen ...,Ouvrir ...,Open ...,Opmaachen. .."
        LangRef(3) = "Sichern als ...,Enregistrer sous ...,Save as ...,Späicheren ennert ..."
        LangRef(4) = "MiniBook importieren,Importer MiniBook,Import MiniBook,MiniBook importéieren"
        LangRef(5) = "Sie müssen einen Namen eingeben!,Vous devez obligatoirement entrer un nom!,You still have to enter a name!,Dir musst nach een Numm antippen!"
        LangRef(6) = "Vorderseite,Page de face,Front page,Viischt Säit"
        LangRef(7) = "Rückseite,Page arrière,Back page,Hënnescht Säit"
        LangRef(8) = "Neue Größe,Nouvelle taille,New size,Nei Gréißt"
        LangRef(9) = "Seitenformat ...,Mise en page ...,Page setup ...,Mise en page ..."
        LangRef(10) = "Drucken ...,Imprimer ...,Print ...,Drécken ..."
        LangRef(11) = "Beenden,Quitter,Quit,Ophalen"
        LangRef(12) = "Widerrufen,Annuler,Undo,Annuléieren"
        LangRef(13) = "Ausschneiden,Couper,Cut,Erausschneiden"
        LangRef(14) = "Kopieren,Copier,Copy,Kopéieren"
        LangRef(15) = "Einfügen,Coller,Paste,Pechen"
        LangRef(16) = "Löschen,Effacer,Clear,Läschen"
        LangRef(17) = "Voreinstellungen,Préférences,Preferences,Astellongen"
        LangRef(18) = "Textformatierung,Formatage du texte,Text format,Formatage Text"
        LangRef(19) = "Kopfzeile,En-tête,Header,Kappzeil"
        LangRef(20) = "Fußzeile,Pied de page,Footer,Fousszeil"
        LangRef(21) = "Seite ,Page ,Page ,Säit "
        LangRef(22) = "Drucken,Imprimer,Print,Drécken"
        LangRef(23) = "Beim Beenden,Lors de la fermeture,On quit,Baim Zoumaachen"
        LangRef(24) = "Abbruch,Annuler,Cancel,Ofbriechen"
        LangRef(25) = "Relativ,relatif,relative,relatiiv"
        LangRef(26) = "Ton,Son,Sound,Toun"
        LangRef(27) = "Nicht speichern,Ne pas enregistrer,Don't save,Nett spaicheren"
        LangRef(28) = "Formattierung,Format,Format,Format"
        LangRef(29) = "Zentriert,Centré,Centered,Zentréiert"
        LangRef(30) = "Seitenbündig,Justifié,Justified,Justifiéiert"
        LangRef(31) = "Kopiere auf,Copier sur,Copy on,Kopéier op"
        LangRef(32) = "alle Seiten,toutes les pages,all pages,all Säiten"
        LangRef(33) = "Vorderseite nicht,sauf la page de face,except front page,außer déi viischt Säit"
        LangRef(34) = "Sprache,Langue,Language,Sprooch"
        LangRef(35) = "Beim Öffnen,Lancement du programme,On open,Beim Start"
        LangRef(36) = "Eine leere Seite anzeigen,Afficher une page vierge,Show an empty page,Eng eidel Säit affichéieren"
        LangRef(37) = "Das letzte Dokument anzeigen,Afficher le dernier document utilisé,Show last document in use,Daat d'lescht Dokument weisen"
        ' Entries made of " - " in all four fields show a dash whichever language is selected.
        LangRef(38) = " - , - , - , - "
        LangRef(39) = "Mein MiniBook,Mon MiniBook,My MiniBook,Mäin MiniBook"
        LangRef(40) = " - , - , - , - "
        LangRef(41) = "Größe,Taille,Size,Gréißt"
        LangRef(42) = "Zeichensatz,Police,Font,Font"
        LangRef(43) = " - , - , - , - "
        LangRef(44) = "Sichern,Enregistrer,Save,Späicheren"
        LangRef(45) = "Seitenzahl einfügen,Insérer nr. de page,Insert page number,Säitenzuel afügen"
        LangRef(46) = "Nicht kopieren,Ne pas copier,Do not copy,Nët kopéieren"
        LangRef(47) = "Bearbeiten: Seite ,Édition: Page ,Edit: Page ,Editioun: Säit "
        LangRef(48) = "Global,Globale,Global,Global"
        LangRef(49) = "Normal,Normale,Normal,Normal"
        LangRef(50) = "Objekt,Objet,Object,Objet"
        LangRef(51) = "Fläche,Surface,Page area,Säitenfläch"
        LangRef(52) = "Nähern,Rapprocher,Move forward,No fiir"
        LangRef(53) = "Zurücksetzen,Éloigner,Move backward,No hannen"
        LangRef(54) = "Rechteck,Rectangle,Rectangle,Rechteck"
        LangRef(55) = "Oval,Ellipse,Oval,Oval"
        LangRef(56) = " - , - , - , - "
        LangRef(57) = "Verzerren,Déformer,Deform,Déforméieren"
        LangRef(58) = "Helligkeit und Kontrast,Luminosité et contraste,Luminosity and contrast,Luminositeit an Kontrast"
        LangRef(59) = " von , de , of , vun "
        LangRef(60) = "Objekte ausgewählt,objets sélectionnés,objects selectionned,Objekter ausgewiehlt"
        LangRef(61) = "Hilfe,Aide,Help,Hellef"
        LangRef(62) = "Ausrichtung,Alignement,Alignment,Platzéierung"
        LangRef(63) = "Horizontal,Axe horizontal,Horizontal,Horizontal"
        LangRef(64) = "Vertikal,Axe vertical,Vertica,Vertikal"
        LangRef(65) = "Keine,Aucun,Leave,Keng"
        LangRef(66) = "Oben,Sommet,Top,Ouwen"
        LangRef(67) = "Zentriert,Centre,Center,Zentréiert"
        LangRef(68) = "Unten,Base,Bottom,Ennen"
        LangRef(69) = "Links,Gauche,Left,Léinks"
        LangRef(70) = "Rechts,Droite,Right,Riéchts"
        LangRef(71) = "Maximal,Maximale,Maximal,Maximal"
        LangRef(72) = "Reduziert,Réduite,Reduced,Reduzéiert"
        LangRef(73) = "Fertig,Terminé,Finished,Färdeg"
        LangRef(74) = "proportional,proportionnelle,proportional,proportional"
        LangRef(75) = "Auswahl,Sélection,Selection,Selektioun"
        LangRef(76) = "MiniBook-Ablage,Album MiniBook,MiniBook-clipboard,MiniBook-clipboard"
        LangRef(77) = "Neues MiniBook,Nouveau MiniBook,New MiniBook,Neit MiniBook"
        LangRef(78) = "Seitenanzahl,Nombre de pages,Number of pages,Saitenzuel"
        LangRef(79) = "Bearbeiten,Édition,Edit,Editioun"
        LangRef(80) = "Druckvorschau,Impression,Print-vue,Printer-vue"
        LangRef(81) = "Ans Ende setzen,Placer derrière,Put behind,Hannen hisetzen "
        LangRef(82) = "Ganz vorne setzen,Placer devant,Put in front,Viir hisetzen"
        LangRef(83) = "Alles auswählen,Tout sélectionner,Select all,Alles auswiélen"
        LangRef(84) = "Behalten:,Garder:,Keep:,Behaalen:"
        LangRef(85) = "Daten werden geladen ... ,Chargement en cours ...,Loading ...,Daten ginn gelueden ..."
        LangRef(86) = "Daten werden gespeichert ... ,Sauvegarde en cours ...,Saving ...,Daten ginn gespéichert ..."
        LangRef(87) = "A4 Ansicht,Vue A4,A4 Vue,A4 Vue"
        LangRef(88) = "Texturen,Textures,Patterns,Texturen"
        LangRef(89) = "Füllmuster,Motif,Filling motiv,Musteren"
        LangRef(90) = "Texturen und Verläufe,Textures et dégradés,Patterns and gradients,Texturen an Gradienen"
        LangRef(91) = "Objekte,objets,objects,Objéen"
        LangRef(92) = "Zeichnen Sie bitte ein Auswahl-rechteck!,Tracer un rectangle de sélection!,Draw a selection box!,Zeechent eng Selektiounskescht!"
        LangRef(93) = "Text,Texte,Text,Text"
        LangRef(94) = "Film,Film,Movie,Film"
        LangRef(95) = "Objekt,objet,object,Objet"
        LangRef(96) = "Vektorobjektformatierung,Formatage des objets vectoriels,Vector object format,Formatage vun den Vektorobjeen"
        LangRef(97) = "Ausrichtung der Seiten,Alignement des pages,Alignment of pages,Platzéierung vun den Saiten"
        LangRef(98) = "Diese Datei ist nicht MiniBook-kompatibel!,Ce fichier n'est pas compatible avec cette version du MiniBook!,This file is not compatible with this version of MiniBook!,Dess Datei ass net mam MiniBook kompatibel!"
        LangRef(99) = "Innen,Intérieur,Inside,Bannen"
        LangRef(100) = "Rahmen,Bordure,Border,Rumm"
        LangRef(101) = "Globale Ansicht,Vue globale,Global vue,Globalen Iwerbleck"
        LangRef(102) = "Format,Format,Type,Format"
        LangRef(103) = "Auswahl,la sélection,selection,Selektioun"
        LangRef(104) = "Nichts auswählen,Désélectionner,Deselect,Naischt auswiélen"
        LangRef(105) = "Winkel,Angle,Angle,Wenkel"
        LangRef(106) = "Erneuern,Redessiner,Redraw,Zeechnen"
        LangRef(107) = "Rest,le reste,rest,Rescht"
        LangRef(108) = "Wiederholen,Répéter,Redo,Wiederhuelen"
        LangRef(109) = "Kopf- und Fußzeile nicht kopieren!,Ne pas copier l'en-tête et le pied de page!,Don't copy the header abd the footer!,D'Kappzeil an d' Fousszeil net kopéieren!"
        LangRef(110) = "Trennlinie,Ligne de séparation,Separation line,Trennlinn"
        LangRef(111) = "Bild laden ... ,Charger image ... ,Load picture ... ,Bild lueden ..."
        LangRef(112) = "Neuer Ton,Nouveau son,New sound,Neien Toun"
        LangRef(113) = "Bearbeiten,Éditer,Edit,Éditeiren"
        LangRef(114) = " - , - , - , - "
        LangRef(115) = "Füllmuster,Motif de remplissage,Filling motiv,Musteren"
        LangRef(116) = "Wasserfarben,Aquarelle,Aqua,Wasserfarwen"
        LangRef(117) = "Beispiel,Exemple,Sample,Beispill"
        LangRef(118) = "Laden,Charger,Load,Lueden"
        LangRef(119) = "Hintergrund,Fond,Background,Fong"
        LangRef(120) = "Bitmap-Editor,Éditeur bitmap,Bitmap editor,Bitmap editeur"
        LangRef(121) = "Scharfzeichnen,Accentuer,Sharp,Meih scharf"
        LangRef(122) = "Blatt ,Feuille ,Sheet ,Blaad"
        LangRef(123) = " bis , à , to , bis "
        LangRef(124) = "Seiten ,Pages ,Pages ,Saiten "
        LangRef(125) = "Klicken Sie auf ein Objekt um es auszuwählen!,Cliquez sur un objet pour le sélectionner!,Click on an object to select it!,Klickt op een Objet fiir en ze selektionnéieren!"
        LangRef(126) = "Weichzeichnen,Flou,Smooth,Flou"
        LangRef(127) = "Druckansicht,Vue Impression,Print vue,Printer-vue"
        LangRef(128) = "Blätter ,Feuilles ,Sheets ,Blieder"
        LangRef(129) = "Graustufen,Niveaux de gris,Grays,Gro Tein"
        LangRef(130) = "Variationen,Variations,Variations,Variatiounen"
        LangRef(131) = "Zerstreuen,Diffus,Diffuse,Zerstreien"
        LangRef(132) = " - , - , - , - "
        LangRef(133) = " - , - , - , - "
        LangRef(134) = "Internet-Link,Lien internet,Internet link,Internet link"
        LangRef(135) = " - , - , - , - "
        LangRef(136) = " - , - , - , - "
        LangRef(137) = " - , - , - , - "
        LangRef(138) = " - , - , - , - "
        LangRef(139) = "MiniBook Animation,Animation MiniBook,MiniBook animation,MiniBook Animatioun"
        LangRef(140) = "Animation Ansicht,Vue animation,Animation vue,Vue Animatioun"
        LangRef(141) = "Rot,Rouge,Red,Roud"
        LangRef(142) = "Grün,Vert,Green,Greng"
        LangRef(143) = "Blau,Bleu,Blue,Blo"
        LangRef(144) = "Schärfe,Contours,Sharpness,Schärft"
        LangRef(145) = "Helligkeit,Luminosité,Luminosity,Luminositeit"
        LangRef(146) = "Kontrast,Contraste,Contrast,Kontrast"
        LangRef(147) = " - , - , - , - "
        LangRef(148) = " - , - , - , - "
        LangRef(149) = " - , - , - , - "
        LangRef(150) = "Exportieren,Exporter,Export,Exporteieren"
        LangRef(151) = "Komprimierung,Compression,Compression,Compressioun"
        LangRef(152) = " - , - , - , - "
        LangRef(153) = " - , - , - , - "
        LangRef(154) = " - , - , - , - "
        LangRef(155) = " - , - , - , - "
        LangRef(156) = "Text,Texte,Text,Text"
        LangRef(157) = "Auswahl,Sélection,Selection,Selektioun"
        LangRef(158) = "Vektorobjekt,Objet vectoriel,Vector object, Vektoriellen objet"
        LangRef(159) = "Film,Film,Movie, Film"
        LangRef(160) = "Ton,Son,Sound,Toun"
        LangRef(161) = "Html-Verknüpfung,Lien html,Html link,Html link"
        LangRef(162) = "Motiv des Hintergrunds,Motif du fond de page,Motif of background,Motiv vum Hannergrond"
        LangRef(163) = "Diese Seite drucken,Imprimer cette page,Print this page,Des Sait drecken"
        LangRef(164) = "Ebene,Calque,Layer,Calque"
        LangRef(165) = "Spiegeln,Mirroiter,Mirroring,Spigelen"
        LangRef(166) = "Transparenz,Transparence,Transparency,Transparenz"
        LangRef(167) = "Linie,Ligne,Line,Linn"
        LangRef(168) = "Rechteck,Rectangle,Rectangle,Rechteck"
        LangRef(169) = "Gerundetes Rechteck,Rectangle à coins arrondis,Rounded rectangle,Rechteck matt ronnen Ecken"
        LangRef(170) = "Oval,Ellipse,Oval,Ellipse"
        LangRef(171) = "Farbe,Couleur,Colour,Farw"
        LangRef(172) = "Fett,Gras,Bold,Fett"
        LangRef(173) = "Kursiv,Italique,Italic,Kursiv"
        LangRef(174) = "Unterstrichen,Souligné,Underline,Ennerstrach"
        LangRef(175) = "Zeilenabstand,Interligne,Line spacing,Zeilenofstand"
        LangRef(176) = "Ausrichtung,Alignement,Alignment,Alignement"
        LangRef(177) = "Hoch stellen,Exposant,Superscript,Exposant"
        LangRef(178) = "Tief stellen,Indice,Subscript,Indice"
        LangRef(179) = "Formatierungszeichen,Afficher/masquer les invisibles,Show/hide invisibles,Formateierungszeechen"
        LangRef(180) = "Pinsel,Crayon,Pencil,Pinsel"
        LangRef(181) = "Pipette,Pipette,Pipet,Pipette"
        LangRef(182) = "Ausfüllen,Remplissage,Filling,Ausfellen"
        LangRef(183) = "Radiergummi,Gomme,Rubber,Gummi"
        LangRef(184) = "Stempel,Tampon,Stamp,Stempel"
        LangRef(185) = "Füllmuster,Motif de remplissage,Fill motiv,Fellmotif"
        LangRef(186) = "Stempelmuster,Motif du tampon,Stamp motiv,Stempelmotif"
        LangRef(187) = "Gitter,Grille,Grid,Gitter"
        LangRef(188) = "Ablage,Fichier,File,Fichier"
        LangRef(189) = "Bearbeiten,Édition,Edit,Editioun"
        LangRef(190) = "Ansicht,Vue,Vue,Vue"
        LangRef(191) = " - , - , - , - "
        LangRef(192) = " - , - , - , - "
        LangRef(193) = " - , - , - , - "
        LangRef(194) = "Teo Ansicht,Vue Teo,Teo vue,Vue Teo"
        LangRef(195) = "Als Bitmap speichern,Changer en bitmap,Save as bitmap,Als Bitmap secheren"
        LangRef(196) = "Achtung: Dieser Vorgang ist nicht umkehrbar!,Attention: Cette action est irréversible!,Caution: This action cannot be undone!,Oppassen: Des Aktioun as net réversibel!"
        LangRef(197) = "Mehrfarbiger Text,Texte à motifs,Multicolored text,Meihfarwegen Text"
        LangRef(198) = " - , - , - , - "
        LangRef(199) = "MacPC Daten,Fichier MacPC,MacPC data,MacPc Daten"
        LangRef(200) = "Zurück zur Bearbeiten-Ansicht,Retour vers Vue travail,Back to Edit-vue,Zereck bei Editiouns-vue"
        LangRef(201) = "Teo Ton,Son Teo,Teo sound,Teo Toun"
        LangRef(202) = "Umbenennen,Changer le nom,Rename,Numm änneren"
        LangRef(203) = "Bibliothek,Bibliothèque,Library,Bibliotheik"
        LangRef(204) = "Neuer Name:,Nouveau nom:,New name:,Neien Numm"
        LangRef(205) = "Töne,Sons,Sounds,Téin"
        LangRef(206) = "Töne und Texte,Sons et textes,Sounds and texts,Téin an Texter"
        LangRef(207) = "Texte,Textes,Texts,Texter"
        LangRef(244) = "Anzahl Kopien:,Nombre de copies:,Number of copies:,Zuel vun den Kopien:"
        LangRef(245) = "Druckvorschau,Aperçu avant impression,Print preview,Print preview"
        LangRef(246) = "Aufnahme!,Son enregistré!,Recorded sound!,Opnahm!"
        LangRef(247) = "Vertikal spiegeln,Mirroir vertical,Vertical mirror,Vertikal spiegelen"
        LangRef(248) = "Horizontal spiegeln,Mirroir horizontal,Horizontal mirror,Horizontal spiegelen"
        LangRef(249) = "Wollen Sie das Programm wirklich verlassen?,Voulez-vous vraiment quitter le programmme?,Do you really want to quit the program?,Wellt Dier wirklech mam Programm ophaalen?"

    End Sub
    ''' <summary>
    ''' Fills Farw in groups of six built with FromArgb(red, green, blue), all fully opaque. 0 to 5
    ''' run from black to white through greys, and 6 to 11 are blues. The 12 to 17, 18 to 23 and 24
    ''' to 29 groups follow, with 18 to 23 ending in pure red and 24 to 29 holding greens.
    ''' </summary>
    Sub InitFarw()
        Farw(0) = System.Drawing.Color.FromArgb(0, 0, 0)
        Farw(1) = System.Drawing.Color.FromArgb(102, 102, 102)
        Farw(2) = System.Drawing.Color.FromArgb(189, 189, 189)
        Farw(3) = System.Drawing.Color.FromArgb(222, 222, 222)
        Farw(4) = System.Drawing.Color.FromArgb(240, 240, 240)
        Farw(5) = System.Drawing.Color.FromArgb(255, 255, 255)

        Farw(6) = System.Drawing.Color.FromArgb(0, 0, 102)
        Farw(7) = System.Drawing.Color.FromArgb(0, 0, 255)
        Farw(8) = System.Drawing.Color.FromArgb(0, 156, 255)
        Farw(9) = System.Drawing.Color.FromArgb(51, 204, 255)
        Farw(10) = System.Drawing.Color.FromArgb(99, 255, 255)
        Farw(11) = System.Drawing.Color.FromArgb(156, 255, 255)

        Farw(12) = System.Drawing.Color.FromArgb(102, 51, 0)
        Farw(13) = System.Drawing.Color.FromArgb(149, 57, 7)
        Farw(14) = System.Drawing.Color.FromArgb(206, 156, 0)
        Farw(15) = System.Drawing.Color.FromArgb(255, 102, 0)
        Farw(16) = System.Drawing.Color.FromArgb(255, 206, 0)
        Farw(17) = System.Drawing.Color.FromArgb(255, 255, 0)

        Farw(18) = System.Drawing.Color.FromArgb(102, 0, 102)
        Farw(19) = System.Drawing.Color.FromArgb(13, 0, 63)
        Farw(20) = System.Drawing.Color.FromArgb(140, 0, 0)
        Farw(21) = System.Drawing.Color.FromArgb(180, 0, 0)
        Farw(22) = System.Drawing.Color.FromArgb(220, 0, 0)
        Farw(23) = System.Drawing.Color.FromArgb(255, 0, 0)

        Farw(24) = System.Drawing.Color.FromArgb(0, 50, 0)
        Farw(25) = System.Drawing.Color.FromArgb(0, 104, 29)
        Farw(26) = System.Drawing.Color.FromArgb(0, 180, 0)
        Farw(27) = System.Drawing.Color.FromArgb(0, 255, 0)
        Farw(28) = System.Drawing.Color.FromArgb(125, 255, 125)
        Farw(29) = System.Drawing.Color.FromArgb(100, 255, 100)

    End Sub

    ''' <summary>
    ''' Points ActiveWastefield at the given rich text box, captions the palette's font, undo and
    ''' redo controls, and shows the palette at the given screen position.
    ''' </summary>
    Sub InitTextPalette(ByVal Wstfield As System.Windows.Forms.RichTextBox, ByVal wLeft As Integer, ByVal wTop As Integer)
        ActiveWastefield = Wstfield

        DlgTextPalette.BvBFont.Text = nthfield(LangRef(42), Sprooch + 1)
        DlgTextPalette.ButUndo.Text = nthfield(LangRef(12), Sprooch + 1)
        DlgTextPalette.ButRedo.Text = nthfield(LangRef(108), Sprooch + 1)

        DlgTextPalette.Left = wLeft
        DlgTextPalette.Top = wTop
        ' The palette position is also kept in CharWidth and CharHeight, so code reading those
        ' gets wLeft and wTop.
        CharWidth = wLeft
        CharHeight = wTop
        ' Show is non-modal, so this routine returns while the palette stays open. Focusing the
        ' text box afterwards hands keyboard input back to the text box rather than leaving it on
        ' the palette.
        DlgTextPalette.Show()
        ActiveWastefield.Focus()
    End Sub
    ''' <summary>
    ''' Resets the main window to page 1. The left-hand (index 0) canvas, frame and navigation
    ''' buttons are hidden and the right-hand (index 1) set is shown, so only one page is visible
    ''' after a reset.
    ''' </summary>
    Sub InitMain()
        WhichWindow = 0
        Seite = 1
        MainForm.CanM0.Visible = False
        MainForm.Rec0.Visible = False
        MainForm.BvbLeft.Visible = False
        MainForm.BvbLeftMin.Visible = False
        MainForm.CanM1.Visible = True
        MainForm.Rec1.Visible = True
        MainForm.BvbRight.Visible = True
        MainForm.BvbRightMax.Visible = True
        ' Clears the left page label and labels the right one with the word for "page" in the
        ' current language followed by 1.
        MainForm.StTSeit0.Text = ""
        MainForm.StTSeit1.Text = nthfield(LangRef(21), Sprooch + 1) + " 1"

        MainForm.Text = "MiniBook - " + GlobalTitle
        ' Selection goes to item 1 and EdFM becomes the active text box before the pages are
        ' redrawn. MainAffichePages therefore runs against the reset state, and Refresh then
        ' repaints the form.
        MainForm.Selector(1)
        ActiveWastefield = MainForm.EdFM
        MainForm.MainAffichePages()
        MainForm.Refresh()
    End Sub
    ''' <summary>
    ''' Sizes and positions the edit dialog, clears every selection and tool state, and shows it
    ''' non-modally. The editing area grows with MaxPrWidth and MaxPrHeight.
    ''' </summary>
    Sub InitDlgEdit(ByVal iTop As Integer, ByVal iLeft As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer)
        Dim i As Integer
        DlgEdit.Top = iTop
        DlgEdit.Left = iLeft
        DlgEdit.Width = iWidth
        DlgEdit.Height = iHeight
        ' The panel is 58 pixels wider and 90 taller than the page. The canvas inside is 2 pixels
        ' larger than the page in each direction, leaving a 1-pixel border around it.
        DlgEdit.PanEdit.Width = 58 + MaxPrWidth
        DlgEdit.PanEdit.Height = 90 + MaxPrHeight
        DlgEdit.CanE.Height = MaxPrHeight + 2
        DlgEdit.CanE.Width = MaxPrWidth + 2
        ' The info box sits 4 pixels under the canvas and matches its width. The arrow and the
        ' first status label are 6 pixels inside it and the second label 22, so they follow the
        ' canvas when it resizes.
        DlgEdit.RecInfo.Top = DlgEdit.CanE.Top + DlgEdit.CanE.Height + 4
        DlgEdit.RecInfo.Width = DlgEdit.CanE.Width
        DlgEdit.LitArr.Top = DlgEdit.RecInfo.Top + 6
        DlgEdit.SttMov0.Top = DlgEdit.RecInfo.Top + 6
        DlgEdit.SttMov1.Top = DlgEdit.RecInfo.Top + 22
        ' The side panels start 8 pixels right of the edit panel's right edge. For example, a
        ' panel at Left 10 with MaxPrWidth 400 has width 458, so FreeSpace is 476. Both panels
        ' start hidden.
        Dim FreeSpace As Integer = DlgEdit.PanEdit.Left + DlgEdit.PanEdit.Width + 8
        DlgEdit.PanObj.Left = FreeSpace
        DlgEdit.PanImg.Left = FreeSpace
        DlgEdit.PanObj.Visible = False
        DlgEdit.PanImg.Visible = False
        ' Buttons 0 to 2 of the object toolbar are hidden so they start unavailable.
        For i = 0 To 2
            DlgEdit.TBObj.Buttons(i).Visible = False
        Next
        ' Clears the object pointer and all 100 SelObj slots (0 to 99), so nothing is selected
        ' when the dialog opens.
        ObjPtr = 0
        For i = 0 To 99
            SelObj(i) = 0
        Next
        ' The comparison is True only for i = 0, so exactly the first of the ten tool buttons is
        ' pressed and the rest are released.
        For i = 0 To 9
            DlgEdit.ToolBar1.Buttons(i).Pushed = (i = 0)
        Next

        ' All four selection-rectangle coordinates are set to -1 and MultiSel to 0, so no drawn
        ' rectangle or multiple selection carries over.
        X0Sel = -1
        Y0Sel = -1
        X1Sel = -1
        Y1Sel = -1
        MultiSel = 0
        ' The album window is hidden and the backdrop drag state is reinitialised before the
        ' dialog appears. The header/footer change flag starts False for this editing session.
        DlgAlbum.Hide()
        DlgEdit.InitBackDrag()
        HeaderFooterChanged = False

        DlgEdit.Show()
    End Sub
    ''' <summary>
    ''' Captions the header/footer dialog and loads the text and alignment for page SelPage, then
    ''' shows it modally. HeaderOrFooter 0 selects the header arrays and any other value the footer
    ''' arrays.
    ''' </summary>
    Sub InitDlgHF()
        DlgHF.GpB1.Text = nthfield(LangRef(28), Sprooch + 1) + ":"
        DlgHF.Gpb2.Text = nthfield(LangRef(31), Sprooch + 1) + ":"
        DlgHF.RobF0.Text = nthfield(LangRef(29), Sprooch + 1)
        DlgHF.RobF1.Text = nthfield(LangRef(30), Sprooch + 1)
        DlgHF.RobSec0.Text = nthfield(LangRef(32), Sprooch + 1)
        DlgHF.RobSec1.Text = nthfield(LangRef(33), Sprooch + 1)
        DlgHF.Cmd2.Text = nthfield(LangRef(45), Sprooch + 1)
        If HeaderOrFooter = 0 Then
            DlgHF.RobSec2.Text = nthfield(LangRef(46), Sprooch + 1)
            ' SelPage is 1-based, while Header, HeaderF, Footer and FooterF are read at SelPage -
            ' 1. Str puts a leading space before a positive number and LTrim strips it. For
            ' SelPage 3 in English, Str gives " 3", LTrim gives "3", and the title becomes
            ' "Header: Page 3".
            DlgHF.Text = nthfield(LangRef(19), Sprooch + 1) + ": " + nthfield(LangRef(21), Sprooch + 1) + LTrim(Str(SelPage))
            DlgHF.EdfKf.Text = Header(SelPage - 1)
            ' A stored flag of 1 or 3 checks the first alignment option (LangRef 29). Any other
            ' value, 0 included, checks the second (LangRef 30).
            If (HeaderF(SelPage - 1) = 1 Or HeaderF(SelPage - 1) = 3) Then DlgHF.RobF0.Checked = True Else DlgHF.RobF1.Checked = True
        Else
            ' This caption is the same in both branches.
            DlgHF.RobSec2.Text = nthfield(LangRef(46), Sprooch + 1)
            DlgHF.Text = nthfield(LangRef(20), Sprooch + 1) + ": " + nthfield(LangRef(21), Sprooch + 1) + LTrim(Str(SelPage))
            DlgHF.EdfKf.Text = Footer(SelPage - 1)
            If (FooterF(SelPage - 1) = 1 Or FooterF(SelPage - 1) = 3) Then DlgHF.RobF0.Checked = True Else DlgHF.RobF1.Checked = True
        End If

        ' The third copy option is always preselected, whatever the page had before. ShowDialog is
        ' modal, so this routine returns only after the dialog closes.
        DlgHF.RobSec2.Checked = True
        DlgHF.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds the album window. It lists the album folders, lays out twelve quarter-size thumbnail
    ''' slots in three rows of four, loads the album named by LastAlbum and shows the window.
    ''' DrawBackdrop 1 additionally redraws pictures 24 to 47 before the pages are shown.
    ''' </summary>
    Sub InitAlbum(ByVal DrawBackdrop As Integer)
        Dim Dossier As Scripting.Folder
        Dim Item As Scripting.Folder
        Dim i As Integer

        ' Uses the COM Scripting runtime. GetFolder raises an error when DocPath\MBAlbum does not
        ' exist, so that folder must exist before this runs.
        Dim objFile As New Scripting.FileSystemObject
        objFile = CreateObject("Scripting.FileSystemObject")
        Dossier = objFile.GetFolder(DocPath + "\MBAlbum")

        ' The list is cleared first, so repeated calls do not duplicate names. Each subfolder name
        ' of MBAlbum becomes one entry.
        DlgAlbum.FNames.Items.Clear()
        For Each Item In Dossier.SubFolders
            DlgAlbum.FNames.Items.Add(Item.Name)
        Next
        ' Integer division makes each slot a quarter of the page size. MaxPrWidth 400 and
        ' MaxPrHeight 560, for example, give 100 by 140 slots.
        For i = 0 To 11
            DlgAlbum.WhichCan(i).Width = MaxPrWidth \ 4
            DlgAlbum.WhichCan(i).Height = MaxPrHeight \ 4

            DlgAlbum.WhichLabel(i).Width = MaxPrWidth \ 4

            DlgAlbum.WhichRec(i).Width = MaxPrWidth \ 4
            DlgAlbum.WhichRec(i).Height = MaxPrHeight \ 4
        Next
        ' Frame 0 is 4 pixels larger than the others. It is later moved to Left 7 and Top 32, 2
        ' pixels up and left of slot 0, so it surrounds that slot with a 2-pixel margin.
        DlgAlbum.WhichRec(0).Width = MaxPrWidth \ 4 + 4
        DlgAlbum.WhichRec(0).Height = MaxPrHeight \ 4 + 4
        ' Rows start at 34 and are one slot height plus 20 pixels apart. With 140-high slots the
        ' row tops are 34, 194 and 354. Each label sits 16 pixels above its row, so the first-row
        ' labels are at 18.
        For i = 0 To 3
            DlgAlbum.WhichCan(i).Top = 34
            DlgAlbum.WhichRec(i).Top = 34
            DlgAlbum.WhichCan(4 + i).Top = 34 + DlgAlbum.WhichCan(0).Height + 20
            DlgAlbum.WhichRec(4 + i).Top = 34 + DlgAlbum.WhichCan(0).Height + 20
            DlgAlbum.WhichCan(8 + i).Top = 34 + DlgAlbum.WhichCan(0).Height * 2 + 40
            DlgAlbum.WhichRec(8 + i).Top = 34 + DlgAlbum.WhichCan(0).Height * 2 + 40
            DlgAlbum.WhichLabel(i).Top = 18
            DlgAlbum.WhichLabel(4 + i).Top = DlgAlbum.WhichCan(4).Top - 16
            DlgAlbum.WhichLabel(8 + i).Top = DlgAlbum.WhichCan(8).Top - 16
        Next
        DlgAlbum.WhichRec(0).Top = 32
        ' Columns start at 9 and step by slot width plus 8. With 100-wide slots the lefts are 9,
        ' 117, 225 and 333. Labels share their slot's left edge.
        For i = 0 To 3
            DlgAlbum.WhichCan(i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i
            DlgAlbum.WhichRec(i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i

            DlgAlbum.WhichCan(4 + i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i
            DlgAlbum.WhichRec(4 + i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i
            DlgAlbum.WhichCan(8 + i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i
            DlgAlbum.WhichRec(8 + i).Left = 9 + (DlgAlbum.WhichCan(0).Width + 8) * i
            DlgAlbum.WhichLabel(i).Left = DlgAlbum.WhichCan(i).Left
            DlgAlbum.WhichLabel(4 + i).Left = DlgAlbum.WhichCan(4 + i).Left
            DlgAlbum.WhichLabel(8 + i).Left = DlgAlbum.WhichCan(8 + i).Left
        Next
        DlgAlbum.WhichRec(0).Left = 7

        ' The group box reaches 10 pixels past the right edge of slot 3 and 8 pixels below slot
        ' 11. With the sizes above, that gives 443 by 502. The scroll bar is placed under it,
        ' overlapping it by 1 pixel, and the checkbox follows 38 pixels below its height.
        DlgAlbum.GrB1.Width = DlgAlbum.WhichCan(3).Left + DlgAlbum.WhichCan(3).Width + 10
        DlgAlbum.GrB1.Height = DlgAlbum.WhichCan(11).Top + DlgAlbum.WhichCan(11).Height + 8
        DlgAlbum.ScB.Width = DlgAlbum.GrB1.Width - 1
        DlgAlbum.ScB.Top = DlgAlbum.GrB1.Top + DlgAlbum.GrB1.Height - 1
        DlgAlbum.CkBNoCopy.Top = DlgAlbum.GrB1.Height + 38

        ' The last-used album name is put in the list text before LoadNewAlbum runs.
        ' AlbumFirstOpened is set False before loading.
        DlgAlbum.FNames.Text = LastAlbum
        DlgAlbum.Text = nthfield(LangRef(76), Sprooch + 1)
        DlgAlbum.CkBNoCopy.Text = nthfield(LangRef(109), Sprooch + 1)

        AlbumFirstOpened = False
        DlgAlbum.LoadNewAlbum()
        ' Only the value 1 triggers the redraw. The loop covers indices 24 to 47, 24 pictures,
        ' before AffichePages lays out the album pages and the window is shown non-modally.
        If DrawBackdrop = 1 Then
            For i = 24 To 47
                Draw2Pict(i)
            Next i
        End If

        DlgAlbum.AffichePages()
        DlgAlbum.Show()
    End Sub
    '--------------------------------------------------------------------------------------
    Function PrevInstance() As Boolean
        ' GetProcessesByName returns every running process with this program's process name, the
        ' current one included.
        Dim pc As Process()
        pc = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)

        ' An upper bound above 0 means at least two processes share the name. With one instance
        ' the array has length 1 and upper bound 0, so the result is False.
        If pc.GetUpperBound(0) > 0 Then
            'Already a program instance running.
            Return True
        Else
            'No program instance found
            Return False
        End If
    End Function
End Module
