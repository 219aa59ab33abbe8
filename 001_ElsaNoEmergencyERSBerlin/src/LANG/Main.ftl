<?xml version="1.0" encoding="utf-8"?>
<LanguageFile>
  <Language LanguageVersion="2.0" Author="ElsaNo" DisplayName="Deutsch" IconIndex="10" OSLanguages="German (Germany);German (Austria);German (Switzerland);German">
    <Category name="Language">
      <Unknown>ERS Berlin Mod</Unknown>
    </Category>
    <Category name="MvToNoRoot">
      <Unknown>In den Spielordner %ERSDIR% kann nicht geschrieben werden. Bitte verschiebe den Launcher an einen beschreibbaren Ort und starte ihn dort neu.</Unknown>
    </Category>
    <Category name="LoginBezirk">
      <label1>Anmeldung</label1>
      <label2>Von Spielern für Spieler</label2>
      <label3>Um auf dem ERS-Server spielen zu können, gib bitte deine Anmeldedaten ein.</label3>
      <label4>Benutzer:</label4>
      <label5>Passwort:</label5>
      <button1>Abbrechen</button1>
      <err1>Die Anmeldung ist fehlgeschlagen. Bitte prüfe Benutzer und Passwort.</err1>
    </Category>
    <Category name="about">
      <aboutwindow>Über</aboutwindow>
      <playerinfoonline>Spielerinformationen</playerinfoonline>
      <fbrank>Nicht registriert</fbrank>
      <cbrank>Nicht registriert</cbrank>
      <pointstonext>Diese Software nutzt ganz oder teilweise andere Projekte:</pointstonext>
      <guildname>Die Spieldaten gehören ursprünglich</guildname>
    </Category>
    <Category name="Install">
      <Title>Update wird heruntergeladen</Title>
      <ProgTxt>Dateien werden geladen... %1 %</ProgTxt>
      <Cancel>Abbrechen</Cancel>
      <Close>Schließen</Close>
      <ShowLog>Änderungen zeigen</ShowLog>
      <HideLog>Änderungen verbergen</HideLog>
      <ConfirmAbortTxt>Soll das Update wirklich abgebrochen werden?</ConfirmAbortTxt>
      <ConfirmAbortTitle>Abbrechen</ConfirmAbortTitle>
      <NoCodecErrorTxt>Es gibt keine Dateien zu aktualisieren. Möchtest du die Downloadseite öffnen?</NoCodecErrorTxt>
      <NoCodecErrorTitle>Keine Dateien</NoCodecErrorTitle>
      <ErrorLinkOpenTxt>Der Link konnte nicht geöffnet werden.</ErrorLinkOpenTxt>
      <ErrorLinkOpenTitle>Fehler</ErrorLinkOpenTitle>
      <ConnectionErrorTxt>Das Update konnte nicht geladen werden.</ConnectionErrorTxt>
      <ConnectionErrorTitle>Verbindungsfehler</ConnectionErrorTitle>
      <FinProgTxt>Abgebrochen.</FinProgTxt>
      <SuccessTxt>Das Update wurde installiert.</SuccessTxt>
    </Category>
    <Category name="UI">
      <Downloader>Wichtige Dateien werden geladen</Downloader>
      <NoDL>0 MB / 0 MB</NoDL>
      <Rec>Aktuelle Dateien werden geladen...</Rec>
      <Add>Werbung</Add>
      <Abort>Abbrechen</Abort>
      <Finished>Installation abgeschlossen.</Finished>
      <DLError>Der Download ist fehlgeschlagen.</DLError>
    </Category>
    <Category name="Starter">
      <Application>Spiel wird vorbereitet</Application>
      <Status>Dateien werden kopiert...</Status>
      <Cancel>Abbrechen</Cancel>
      <CloseCancel>Soll der Start wirklich abgebrochen werden?</CloseCancel>
      <CopyError>Die Dateien konnten nicht kopiert werden.</CopyError>
    </Category>
    <Category name="_16245">
      <_16249>Einstellungen</_16249>
      <_16250>Beim Start nach Updates suchen:</_16250>
      <_16251>Originaldateien wiederherstellen:</_16251>
      <_16198>Bei jedem Start</_16198>
      <_16199>Höchstens einmal pro Woche</_16199>
      <_16247>Abbrechen</_16247>
      <_16248>Speichern</_16248>
      <_16246>Zurücksetzen</_16246>
      <_16254>Die Originaldateien wurden wiederhergestellt.</_16254>
      <_16256>Die Originaldateien konnten nicht wiederhergestellt werden.</_16256>
      <_16257>Fehler</_16257>
    </Category>
    <Category name="_16252">
      <_16253>Sollen die Originaldateien des Spiels wiederhergestellt werden?</_16253>
    </Category>
  </Language>
</LanguageFile>
