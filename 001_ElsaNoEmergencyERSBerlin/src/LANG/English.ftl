<?xml version="1.0" encoding="utf-8"?>
<LanguageFile>
  <Language LanguageVersion="2.0" Author="ElsaNo" DisplayName="English" IconIndex="27" OSLanguages="English (United States);English (United Kingdom);English">
    <Category name="Language">
      <Unknown>ERS Berlin Mod</Unknown>
    </Category>
    <Category name="MvToNoRoot">
      <Unknown>The game folder %ERSDIR% cannot be written to. Please move the launcher to a writable place and start it from there.</Unknown>
    </Category>
    <Category name="LoginBezirk">
      <label1>Sign in</label1>
      <label2>By players for players</label2>
      <label3>Please enter your account to play on the ERS server.</label3>
      <label4>User:</label4>
      <label5>Password:</label5>
      <button1>Cancel</button1>
      <err1>Sign-in failed. Please check user and password.</err1>
    </Category>
    <Category name="about">
      <aboutwindow>About</aboutwindow>
      <playerinfoonline>Player information</playerinfoonline>
      <fbrank>Not registered</fbrank>
      <cbrank>Not registered</cbrank>
      <pointstonext>This software uses other projects wholly or partially:</pointstonext>
      <guildname>The game data is originally owned by</guildname>
    </Category>
    <Category name="Install">
      <Title>Downloading update</Title>
      <ProgTxt>Downloading files... %1 %</ProgTxt>
      <Cancel>Cancel</Cancel>
      <Close>Close</Close>
      <ShowLog>Show changes</ShowLog>
      <HideLog>Hide changes</HideLog>
      <ConfirmAbortTxt>Do you really want to cancel the update?</ConfirmAbortTxt>
      <ConfirmAbortTitle>Cancel</ConfirmAbortTitle>
      <NoCodecErrorTxt>There are no files to update. Do you want to open the download page?</NoCodecErrorTxt>
      <NoCodecErrorTitle>No files</NoCodecErrorTitle>
      <ErrorLinkOpenTxt>The link could not be opened.</ErrorLinkOpenTxt>
      <ErrorLinkOpenTitle>Error</ErrorLinkOpenTitle>
      <ConnectionErrorTxt>The update could not be loaded.</ConnectionErrorTxt>
      <ConnectionErrorTitle>Connection error</ConnectionErrorTitle>
      <FinProgTxt>Cancelled.</FinProgTxt>
      <SuccessTxt>The update has been installed.</SuccessTxt>
    </Category>
    <Category name="UI">
      <Downloader>Downloading essential files</Downloader>
      <NoDL>0 MB / 0 MB</NoDL>
      <Rec>Downloading recent files...</Rec>
      <Add>Advertisement</Add>
      <Abort>Abort</Abort>
      <Finished>Installation finished.</Finished>
      <DLError>The download failed.</DLError>
    </Category>
    <Category name="Starter">
      <Application>Preparing the game</Application>
      <Status>Copying files...</Status>
      <Cancel>Cancel</Cancel>
      <CloseCancel>Do you really want to cancel the start?</CloseCancel>
      <CopyError>The files could not be copied.</CopyError>
    </Category>
    <Category name="_16245">
      <_16249>Settings</_16249>
      <_16250>Look for updates at start:</_16250>
      <_16251>Restore the original files:</_16251>
      <_16198>At every start</_16198>
      <_16199>At most once a week</_16199>
      <_16247>Cancel</_16247>
      <_16248>Save</_16248>
      <_16246>Reset</_16246>
      <_16254>The original files have been restored.</_16254>
      <_16256>The original files could not be restored.</_16256>
      <_16257>Error</_16257>
    </Category>
    <Category name="_16252">
      <_16253>Restore the game's original files?</_16253>
    </Category>
  </Language>
</LanguageFile>
