-- Template database PM5jubaldb.vdb5 (an SQLite file read through the VistaDB stand-in), made at build by
-- `sqlite3 PM5jubaldb.vdb5 < PM5jubaldb.sql`. Declared types are VistaDB's: the stand-in types values by them.
-- Stored procedures are kept as T-SQL text in sys_procedures. Rows are positional where noted.

CREATE TABLE Songs (
  SongID INTEGER PRIMARY KEY AUTOINCREMENT,
  Melody NVARCHAR(50) COLLATE NOCASE DEFAULT '',
  SongKey NVARCHAR(10) COLLATE NOCASE DEFAULT '',
  Minor BIT NOT NULL DEFAULT 0,
  UseImage BIT NOT NULL DEFAULT 0,
  SongFile NTEXT COLLATE NOCASE DEFAULT '',
  AudioPath NVARCHAR(255) COLLATE NOCASE DEFAULT '',
  Notes NVARCHAR(500) COLLATE NOCASE DEFAULT '',
  FSize INT NOT NULL DEFAULT 12,
  ImgToPage INT NOT NULL DEFAULT 0,
  DefaultTitle NVARCHAR(100) COLLATE NOCASE DEFAULT '',
  CreateDate DATETIME DEFAULT (datetime('now','localtime')),
  Tempo INT DEFAULT 120,
  Measure INT DEFAULT 4,
  FirstLine NVARCHAR(255) COLLATE NOCASE DEFAULT '',
  Author NVARCHAR(100) COLLATE NOCASE DEFAULT '',
  CopyrightInfo NVARCHAR(500) COLLATE NOCASE DEFAULT '',
  LyricsFile NTEXT COLLATE NOCASE DEFAULT '',
  keyFlat BIT NOT NULL DEFAULT 0,
  DefaultDisplay INT DEFAULT 0,
  SongType INT NOT NULL DEFAULT 0,
  CapoKey NVARCHAR(10) COLLATE NOCASE DEFAULT '',
  DisplayCapo BIT DEFAULT 0,
  TopicList NVARCHAR(500) COLLATE NOCASE DEFAULT '',
  Bibleref NTEXT COLLATE NOCASE DEFAULT '',
  SBSong BIT DEFAULT 0,
  MaintDate DATETIME,
  songGUID NVARCHAR(50) COLLATE NOCASE,
  publisherID INT NOT NULL DEFAULT 0,
  PMboxID INT NOT NULL DEFAULT 0,
  ChordSheet NTEXT COLLATE NOCASE DEFAULT '',
  LyricsText NTEXT COLLATE NOCASE DEFAULT '',
  CCLINumber NVARCHAR(50) COLLATE NOCASE DEFAULT '',
  [Language] INT NOT NULL DEFAULT 0,
  DisplayHorizontal BIT DEFAULT 1,
  ppsBoth SMALLINT NOT NULL DEFAULT 0,
  ppsChords SMALLINT NOT NULL DEFAULT 0,
  ppsMusic SMALLINT NOT NULL DEFAULT 0,
  musicKey NVARCHAR(10) COLLATE NOCASE,
  songnumber NVARCHAR(50) COLLATE NOCASE NOT NULL DEFAULT '',
  disableprint BIT NOT NULL DEFAULT 0,
  disableupload BIT NOT NULL DEFAULT 0
);
CREATE INDEX ix_Songs_songGUID ON Songs(songGUID);

CREATE TABLE SongTitles (SongID INT NOT NULL, Title NVARCHAR(100) COLLATE NOCASE NOT NULL);
CREATE INDEX ix_SongTitles_SongID ON SongTitles(SongID);

-- identity seed 0: row 0 is 'Default'
CREATE TABLE PartsTable (PartID INTEGER PRIMARY KEY AUTOINCREMENT, PartName NVARCHAR(50) COLLATE NOCASE NOT NULL DEFAULT '');

-- positional (AddSongImage)
CREATE TABLE SongImages (
  SongID INT NOT NULL,
  ImgPath NVARCHAR(255) COLLATE NOCASE NOT NULL,
  Posn INT NOT NULL,
  imgAnnotation NVARCHAR(255) COLLATE NOCASE,
  JumpMark NVARCHAR(255) COLLATE NOCASE NOT NULL DEFAULT '',
  JumpMarkType INT NOT NULL DEFAULT 0,
  musicKey NVARCHAR(10) COLLATE NOCASE,
  PartID INT NOT NULL DEFAULT 0
);
CREATE INDEX ix_SongImages_SongID ON SongImages(SongID);
CREATE INDEX ix_PartID ON SongImages(PartID);

-- positional (SongID, pageNo, pageAnnotation)
CREATE TABLE SongChordAnnots (SongID INT NOT NULL, pageNo INT NOT NULL, pageAnnotation NVARCHAR(255) COLLATE NOCASE NOT NULL DEFAULT '');
CREATE INDEX ix_SongChordAnnots_SongID ON SongChordAnnots(SongID);

CREATE TABLE SongChordLines (SongID INT NOT NULL, LineNo INT);

CREATE TABLE Author (
  AuthorID INTEGER PRIMARY KEY AUTOINCREMENT,
  Surname NVARCHAR(50) COLLATE NOCASE NOT NULL DEFAULT '',
  Forename NVARCHAR(50) COLLATE NOCASE NOT NULL DEFAULT ''
);
CREATE TABLE AuthorLink (AuthorID INT NOT NULL, SongID INT NOT NULL);
CREATE INDEX ix_AuthorLink_SongID ON AuthorLink(SongID);
CREATE INDEX ix_AuthorLink_AuthorID ON AuthorLink(AuthorID);
-- read by position: AuthorID, AuthorName, Forename, Surname
CREATE VIEW AllAuthors AS
  SELECT AuthorID, Surname || CASE WHEN Forename <> '' THEN ', ' || Forename ELSE '' END AS AuthorName, Forename, Surname
  FROM Author;

CREATE TABLE Topics (TopicID INTEGER PRIMARY KEY AUTOINCREMENT, Topic NVARCHAR(50) COLLATE NOCASE NOT NULL);
CREATE TABLE TopicLink (SongID INT NOT NULL, TopicID INT NOT NULL);
CREATE INDEX ix_TopicLink_SongID ON TopicLink(SongID);
CREATE INDEX ix_TopicLink_TopicID ON TopicLink(TopicID);

CREATE TABLE Bible (
  BookID INT PRIMARY KEY,
  BookDesc NVARCHAR(50) COLLATE NOCASE NOT NULL,
  BookDescFR NVARCHAR(50) COLLATE NOCASE NOT NULL,
  BookDescGer NVARCHAR(50) COLLATE NOCASE NOT NULL,
  numChapters INT NOT NULL
);
-- Chapter is read with GetString
CREATE TABLE BibleLink (
  BookID INT NOT NULL,
  SongID INT NOT NULL,
  Chapter NVARCHAR(10) COLLATE NOCASE NOT NULL,
  Verses NVARCHAR(50) COLLATE NOCASE NOT NULL DEFAULT '',
  verseFrom INT,
  verseTo INT
);
CREATE INDEX ix_BibleLink_SongID ON BibleLink(SongID);

-- positional (SongID, SongNo, BookName); SongID 0 holds an empty library
CREATE TABLE SongBook (SongID INT NOT NULL DEFAULT 0, SongNo NVARCHAR(20) COLLATE NOCASE NOT NULL DEFAULT '', BookName NVARCHAR(100) COLLATE NOCASE NOT NULL);
CREATE INDEX ix_SongBook_SongID ON SongBook(SongID);
CREATE INDEX ix_SongBook_BookName ON SongBook(BookName);

CREATE TABLE LinkIcons (
  iconID INTEGER PRIMARY KEY AUTOINCREMENT,
  LinkIcon IMAGE NOT NULL,
  iconGUID NVARCHAR(50) COLLATE NOCASE NOT NULL,
  DefaultName NVARCHAR(100) COLLATE NOCASE NOT NULL DEFAULT '',
  DefaultURL NVARCHAR(500) COLLATE NOCASE NOT NULL DEFAULT '',
  CanAssign BIT NOT NULL DEFAULT 1
);
-- getSongLinks rows are read with column 2 = iconID
CREATE TABLE SongLinks (
  LinkID INTEGER PRIMARY KEY AUTOINCREMENT,
  SongID INT NOT NULL,
  IconID INT NOT NULL,
  LinkName NVARCHAR(100) COLLATE NOCASE NOT NULL DEFAULT '',
  LinkURL NVARCHAR(500) COLLATE NOCASE NOT NULL DEFAULT '',
  CanEdit BIT NOT NULL DEFAULT 1
);
CREATE INDEX ix_SongLinks_SongID ON SongLinks(SongID);

CREATE TABLE Playlists (
  PLID INTEGER PRIMARY KEY AUTOINCREMENT,
  PLName NVARCHAR(30) COLLATE NOCASE NOT NULL,
  CreateDate DATETIME DEFAULT (datetime('now','localtime')),
  MaintDate DATETIME
);
CREATE TABLE PlaylistDetails (
  PLID INT NOT NULL,
  SongID INT NOT NULL,
  SongKey NVARCHAR(50) COLLATE NOCASE,
  UseImage BIT NOT NULL DEFAULT 0,
  Notes NVARCHAR(500) COLLATE NOCASE,
  FSize INT DEFAULT 12,
  ImgtoPage INT,
  CreateDate DATETIME DEFAULT (datetime('now','localtime')),
  LyricsFile NTEXT COLLATE NOCASE,
  DefaultDisplay INT DEFAULT 0,
  SongType INT NOT NULL DEFAULT 0,
  Background NVARCHAR(50) COLLATE NOCASE,
  posn INT NOT NULL,
  PowerPointPath NVARCHAR(500) COLLATE NOCASE,
  SongFile NTEXT COLLATE NOCASE,
  keyFlat BIT NOT NULL DEFAULT 0,
  Title NVARCHAR(100) COLLATE NOCASE,
  TransVal INT NOT NULL DEFAULT 0,
  CapoKey NVARCHAR(50) COLLATE NOCASE,
  DisplayCapo BIT DEFAULT 0,
  TopicList NVARCHAR(500) COLLATE NOCASE DEFAULT '',
  Bibleref NTEXT COLLATE NOCASE DEFAULT '',
  SBSong BIT DEFAULT 0,
  MaintDate DATETIME,
  songGUID NVARCHAR(50) COLLATE NOCASE,
  publisherID INT DEFAULT 0,
  PMboxID INT DEFAULT 0,
  PRIMARY KEY (PLID, posn)
);
CREATE INDEX ix_PlaylistDetails_SongID ON PlaylistDetails(SongID);
-- deleting a playlist removes only its Playlists row
CREATE TRIGGER trg_Playlists_delete AFTER DELETE ON Playlists BEGIN DELETE FROM PlaylistDetails WHERE PLID = old.PLID; END;

CREATE TABLE UserTable (userID INTEGER PRIMARY KEY AUTOINCREMENT, UserGuid NVARCHAR(50) COLLATE NOCASE NOT NULL, PartID INT NOT NULL DEFAULT 0);
CREATE UNIQUE INDEX ix_userguid ON UserTable(UserGuid);
-- positional (userID, SongID, PartID)
CREATE TABLE UserSongParts (userID INT NOT NULL, SongID INT NOT NULL, PartID INT NOT NULL);
CREATE UNIQUE INDEX ix_usersongpart ON UserSongParts(userID, SongID);

CREATE TABLE [Statistics] (
  StatID INTEGER PRIMARY KEY AUTOINCREMENT,
  SongID INT NOT NULL,
  Usage INT NOT NULL,
  UsageDate DATETIME NOT NULL DEFAULT (datetime('now','localtime'))
);
CREATE INDEX ix_Statistics_SongID ON [Statistics](SongID);

CREATE TABLE SYSTEM_MAINTENANCE (LastPacked DATETIME, LastBackup DATETIME);

-- positional (code, name)
CREATE TABLE CountryCodes (CountryCode NVARCHAR(10) COLLATE NOCASE NOT NULL, CountryName NVARCHAR(100) COLLATE NOCASE NOT NULL);

-- import staging tables: copies of the exported XML shapes, filled by position
CREATE TABLE ImportSongs (
  SongID INT, Melody NVARCHAR(50), SongKey NVARCHAR(10), Minor BIT, UseImage BIT, SongFile NTEXT, AudioPath NVARCHAR(255),
  Notes NVARCHAR(500), FSize INT, ImgToPage INT, DefaultTitle NVARCHAR(100), CreateDate DATETIME, Tempo INT, Measure INT,
  FirstLine NVARCHAR(255), Author NVARCHAR(100), CopyrightInfo NVARCHAR(500), LyricsFile NTEXT, keyFlat BIT,
  DefaultDisplay INT, SongType INT, CapoKey NVARCHAR(10), DisplayCapo BIT, TopicList NVARCHAR(500), Bibleref NTEXT,
  SBSong BIT, MaintDate DATETIME, songGUID NVARCHAR(50) COLLATE NOCASE, publisherID INT, PMboxID INT, ChordSheet NTEXT,
  LyricsText NTEXT, CCLINumber NVARCHAR(50), [Language] INT, DisplayHorizontal BIT, ppsBoth SMALLINT, ppsChords SMALLINT,
  ppsMusic SMALLINT, musicKey NVARCHAR(10), songnumber NVARCHAR(50) NOT NULL DEFAULT '',
  disableprint BIT NOT NULL DEFAULT 0, disableupload BIT NOT NULL DEFAULT 0
);
CREATE TABLE ImportSongTitles (SongID INT, Title NVARCHAR(100));
CREATE TABLE ImportSongImages (SongID INT, ImgPath NVARCHAR(255), Posn INT, imgAnnotation NVARCHAR(255), JumpMark NVARCHAR(255),
  JumpMarkType INT, musicKey NVARCHAR(10), PartID INT, PartName NVARCHAR(50));
CREATE TABLE ImportSongChordAnnots (SongID INT, pageNo INT, pageAnnotation NVARCHAR(255));
CREATE TABLE ImportAuthors (SongID INT, Surname NVARCHAR(50), Forename NVARCHAR(50));
CREATE TABLE ImportTopics (SongID INT, Topic NVARCHAR(50));
CREATE TABLE ImportBibleLink (BookID INT, SongID INT, Chapter NVARCHAR(10), Verses NVARCHAR(50), verseFrom INT, verseTo INT);
CREATE TABLE ImportSongIDs (SongID INT);
CREATE TABLE ImportChordLines (SongID INT, LineNo INT);
CREATE TABLE ImportPlaylist (
  PLID INT, SongID INT, SongKey NVARCHAR(50), UseImage BIT, Notes NVARCHAR(500), FSize INT, ImgToPage INT, CreateDate DATETIME,
  LyricsFile NTEXT, DefaultDisplay INT, SongType INT, Background NVARCHAR(50), posn INT, PowerPointPath NVARCHAR(500),
  SongFile NTEXT, keyFlat BIT, Title NVARCHAR(100), TransVal INT, PLName NVARCHAR(30), CapoKey NVARCHAR(50), DisplayCapo BIT,
  TopicList NVARCHAR(500), Bibleref NTEXT, SBSong BIT, MaintDate DATETIME, songGUID NVARCHAR(50) COLLATE NOCASE,
  publisherID INT, PMboxID INT
);

-- VistaDB's catalogue as the start-up checks ask it: typeid 1 = table, 3 = column
CREATE VIEW [database schema] AS
  SELECT m.name AS name, 1 AS typeid, NULL AS tablename FROM sqlite_master m WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%'
  UNION ALL
  SELECT p.name, 3, m.name FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%';

CREATE TABLE sys_procedures (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT NOT NULL);
INSERT INTO sys_procedures(name, definition) VALUES
('AddSong', 'CREATE PROCEDURE AddSong @Melody NVARCHAR(50), @SongKey NVARCHAR(10), @Minor BIT, @UseImage BIT, @SongFile NTEXT,
 @AudioPath NVARCHAR(255), @Notes NVARCHAR(500), @FSize INT, @ImgToPage INT, @DefaultTitle NVARCHAR(100), @Tempo INT, @Measure INT,
 @FirstLine NVARCHAR(255), @Author NVARCHAR(100), @CopyrightInfo NVARCHAR(500), @LyricsFile NTEXT, @keyFlat BIT, @DefaultDisplay INT,
 @SongType INT, @CapoKey NVARCHAR(10), @DisplayCapo BIT, @TopicList NVARCHAR(500), @Bibleref NTEXT, @SBSong BIT, @MaintDate DATETIME,
 @songGUID NVARCHAR(50), @publisherID INT, @PMboxID INT, @ChordSheet NTEXT, @LyricsText NTEXT, @CCLINumber NVARCHAR(50), @Language INT,
 @DisplayHorizontal BIT, @ppsBoth SMALLINT, @ppsChords SMALLINT, @ppsMusic SMALLINT, @musicKey NVARCHAR(10), @songnumber NVARCHAR(50),
 @disableprint BIT, @disableupload BIT, @CreateDate DATETIME, @Identity INT OUTPUT
AS BEGIN
 DECLARE @g NVARCHAR(32);
 IF COALESCE(@songGUID, '''') = '''' BEGIN
  SET @g = lower(hex(randomblob(16)));
  SET @songGUID = substr(@g, 1, 8) || ''-'' || substr(@g, 9, 4) || ''-'' || substr(@g, 13, 4) || ''-'' || substr(@g, 17, 4) || ''-'' || substr(@g, 21, 12);
 END
 INSERT INTO Songs(Melody, SongKey, Minor, UseImage, SongFile, AudioPath, Notes, FSize, ImgToPage, DefaultTitle, CreateDate, Tempo,
  Measure, FirstLine, Author, CopyrightInfo, LyricsFile, keyFlat, DefaultDisplay, SongType, CapoKey, DisplayCapo, TopicList, Bibleref,
  SBSong, MaintDate, songGUID, publisherID, PMboxID, ChordSheet, LyricsText, CCLINumber, [Language], DisplayHorizontal, ppsBoth,
  ppsChords, ppsMusic, musicKey, songnumber, disableprint, disableupload)
 VALUES(@Melody, @SongKey, COALESCE(@Minor, 0), COALESCE(@UseImage, 0), @SongFile, @AudioPath, @Notes, COALESCE(@FSize, 12),
  COALESCE(@ImgToPage, 0), @DefaultTitle, COALESCE(@CreateDate, GETDATE()), @Tempo, @Measure, @FirstLine, @Author, @CopyrightInfo,
  @LyricsFile, COALESCE(@keyFlat, 0), @DefaultDisplay, COALESCE(@SongType, 0), @CapoKey, @DisplayCapo, @TopicList, @Bibleref, @SBSong,
  @MaintDate, @songGUID, COALESCE(@publisherID, 0), COALESCE(@PMboxID, 0), @ChordSheet, @LyricsText, @CCLINumber,
  COALESCE(@Language, 0), @DisplayHorizontal, COALESCE(@ppsBoth, 0), COALESCE(@ppsChords, 0), COALESCE(@ppsMusic, 0), @musicKey,
  COALESCE(@songnumber, ''''), COALESCE(@disableprint, 0), COALESCE(@disableupload, 0));
 SET @Identity = @@IDENTITY;
END'),
('UpdateSong', 'CREATE PROCEDURE UpdateSong @SongID INT, @Melody NVARCHAR(50), @SongKey NVARCHAR(10), @Minor BIT, @UseImage BIT,
 @SongFile NTEXT, @AudioPath NVARCHAR(255), @Notes NVARCHAR(500), @FSize INT, @ImgToPage INT, @DefaultTitle NVARCHAR(100), @Tempo INT,
 @Measure INT, @FirstLine NVARCHAR(255), @Author NVARCHAR(100), @CopyrightInfo NVARCHAR(500), @LyricsFile NTEXT, @keyFlat BIT,
 @DefaultDisplay INT, @SongType INT, @CapoKey NVARCHAR(10), @DisplayCapo BIT, @TopicList NVARCHAR(500), @Bibleref NTEXT, @SBSong BIT,
 @MaintDate DATETIME, @songGUID NVARCHAR(50), @publisherID INT, @PMboxID INT, @ChordSheet NTEXT, @LyricsText NTEXT,
 @CCLINumber NVARCHAR(50), @Language INT, @DisplayHorizontal BIT, @ppsBoth SMALLINT, @ppsChords SMALLINT, @ppsMusic SMALLINT,
 @musicKey NVARCHAR(10), @songnumber NVARCHAR(50), @disableprint BIT, @disableupload BIT
AS BEGIN
 UPDATE Songs SET Melody = @Melody, SongKey = @SongKey, Minor = COALESCE(@Minor, 0), UseImage = COALESCE(@UseImage, 0),
  SongFile = @SongFile, AudioPath = @AudioPath, Notes = @Notes, FSize = COALESCE(@FSize, 12), ImgToPage = COALESCE(@ImgToPage, 0),
  DefaultTitle = @DefaultTitle, Tempo = @Tempo, Measure = @Measure, FirstLine = @FirstLine, Author = @Author,
  CopyrightInfo = @CopyrightInfo, LyricsFile = @LyricsFile, keyFlat = COALESCE(@keyFlat, 0), DefaultDisplay = @DefaultDisplay,
  SongType = COALESCE(@SongType, 0), CapoKey = @CapoKey, DisplayCapo = @DisplayCapo, TopicList = @TopicList, Bibleref = @Bibleref,
  SBSong = @SBSong, MaintDate = @MaintDate, ChordSheet = @ChordSheet, LyricsText = @LyricsText, CCLINumber = @CCLINumber,
  [Language] = COALESCE(@Language, 0), DisplayHorizontal = @DisplayHorizontal, ppsBoth = COALESCE(@ppsBoth, 0),
  ppsChords = COALESCE(@ppsChords, 0), ppsMusic = COALESCE(@ppsMusic, 0), musicKey = @musicKey,
  songnumber = COALESCE(@songnumber, ''''), disableprint = COALESCE(@disableprint, 0), disableupload = COALESCE(@disableupload, 0)
 WHERE SongID = @SongID;
END'),
('AddSongImage', 'CREATE PROCEDURE AddSongImage @SongID INT, @ImgPath NVARCHAR(255), @Posn SMALLINT, @imgAnnot NVARCHAR(255),
 @JumpMark NVARCHAR(255), @JumpMarkType INT, @musicKey NVARCHAR(10), @PartID INT
AS BEGIN
 INSERT INTO SongImages VALUES(@SongID, @ImgPath, @Posn, @imgAnnot, COALESCE(@JumpMark, ''''), COALESCE(@JumpMarkType, 0), @musicKey, COALESCE(@PartID, 0));
END'),
('AddSongTitle', 'CREATE PROCEDURE AddSongTitle @SongID INT, @Title NVARCHAR(100)
AS BEGIN
 INSERT INTO SongTitles(SongID, Title) VALUES(@SongID, @Title);
END'),
('AddAuthor', 'CREATE PROCEDURE AddAuthor @Surname NVARCHAR(50), @Forename NVARCHAR(50), @Identity INT OUTPUT
AS BEGIN
 SET @Forename = COALESCE(@Forename, '''');
 IF NOT EXISTS(SELECT AuthorID FROM Author WHERE Surname = @Surname AND Forename = @Forename) BEGIN
  INSERT INTO Author(Surname, Forename) VALUES(@Surname, @Forename);
 END
 SELECT @Identity = AuthorID FROM Author WHERE Surname = @Surname AND Forename = @Forename;
END'),
('AddSongAuthor', 'CREATE PROCEDURE AddSongAuthor @AuthorID INT, @SongID INT
AS BEGIN
 INSERT INTO AuthorLink(AuthorID, SongID) VALUES(@AuthorID, @SongID);
END'),
('AddTopic', 'CREATE PROCEDURE AddTopic @Topic NVARCHAR(50), @Identity INT OUTPUT
AS BEGIN
 IF NOT EXISTS(SELECT TopicID FROM Topics WHERE Topic = @Topic) BEGIN
  INSERT INTO Topics(Topic) VALUES(@Topic);
 END
 SELECT @Identity = TopicID FROM Topics WHERE Topic = @Topic;
END'),
('AddSongTopic', 'CREATE PROCEDURE AddSongTopic @SongID INT, @TopicID INT
AS BEGIN
 INSERT INTO TopicLink(SongID, TopicID) VALUES(@SongID, @TopicID);
END'),
('AddToStats', 'CREATE PROCEDURE AddToStats @SongID INT, @Usage INT
AS BEGIN
 INSERT INTO [Statistics](SongID, Usage, UsageDate) VALUES(@SongID, @Usage, GETDATE());
END'),
('UpdateLyrics', 'CREATE PROCEDURE UpdateLyrics @SongID INT, @LyricsFile NTEXT
AS BEGIN
 UPDATE Songs SET LyricsFile = @LyricsFile WHERE SongID = @SongID;
END'),
('getSongTitles', 'CREATE PROCEDURE getSongTitles @SongID INT
AS BEGIN
 SELECT Title FROM SongTitles WHERE SongID = @SongID ORDER BY Title;
END'),
('getChordAnnots', 'CREATE PROCEDURE getChordAnnots @SongID INT
AS BEGIN
 SELECT pageNo, pageAnnotation FROM SongChordAnnots WHERE SongID = @SongID ORDER BY pageNo;
END'),
('getSongTopics', 'CREATE PROCEDURE getSongTopics @SongID INT
AS BEGIN
 SELECT Topics.TopicID, Topics.Topic FROM Topics INNER JOIN TopicLink ON TopicLink.TopicID = Topics.TopicID
 WHERE TopicLink.SongID = @SongID ORDER BY Topics.Topic;
END'),
('getSongLinks', 'CREATE PROCEDURE getSongLinks @songID INT
AS BEGIN
 SELECT SongLinks.LinkID, SongLinks.SongID, SongLinks.IconID AS iconID, SongLinks.LinkName, SongLinks.LinkURL, SongLinks.CanEdit,
  LinkIcons.LinkIcon, LinkIcons.iconGUID, LinkIcons.DefaultName, LinkIcons.DefaultURL, LinkIcons.CanAssign
 FROM SongLinks INNER JOIN LinkIcons ON LinkIcons.iconID = SongLinks.IconID WHERE SongLinks.SongID = @songID ORDER BY SongLinks.LinkID;
END'),
('sp_LinkIcons', 'CREATE PROCEDURE sp_LinkIcons @pvchAction NVARCHAR(20), @iconID INT, @LinkIcon IMAGE, @iconGUID NVARCHAR(50),
 @name NVARCHAR(100), @url NVARCHAR(500), @CanAssign BIT, @IDENTITY INT OUTPUT
AS BEGIN
 IF @pvchAction = ''select'' BEGIN
  SELECT iconID, LinkIcon, iconGUID, DefaultName, DefaultURL, CanAssign FROM LinkIcons ORDER BY iconID;
 END
 IF @pvchAction = ''insert'' BEGIN
  INSERT INTO LinkIcons(LinkIcon, iconGUID, DefaultName, DefaultURL, CanAssign)
  VALUES(@LinkIcon, @iconGUID, COALESCE(@name, ''''), COALESCE(@url, ''''), COALESCE(@CanAssign, 1));
  SET @IDENTITY = @@IDENTITY;
 END
 IF @pvchAction = ''update'' BEGIN
  UPDATE LinkIcons SET DefaultName = COALESCE(@name, ''''), DefaultURL = COALESCE(@url, '''') WHERE iconID = @iconID;
  SET @IDENTITY = @iconID;
 END
 IF @pvchAction = ''updateicon'' BEGIN
  UPDATE LinkIcons SET LinkIcon = @LinkIcon, DefaultName = COALESCE(@name, ''''), DefaultURL = COALESCE(@url, '''') WHERE iconID = @iconID;
  SET @IDENTITY = @iconID;
 END
END');

-- seed rows a first start needs
INSERT INTO PartsTable(PartID, PartName) VALUES (0, 'Default');
-- the 66 books in canonical order: English, French and German names, chapter counts
INSERT INTO Bible(BookID, BookDesc, BookDescFR, BookDescGer, numChapters) VALUES
(1,'Genesis','Genèse','1. Mose',50),(2,'Exodus','Exode','2. Mose',40),(3,'Leviticus','Lévitique','3. Mose',27),
(4,'Numbers','Nombres','4. Mose',36),(5,'Deuteronomy','Deutéronome','5. Mose',34),(6,'Joshua','Josué','Josua',24),
(7,'Judges','Juges','Richter',21),(8,'Ruth','Ruth','Rut',4),(9,'1 Samuel','1 Samuel','1. Samuel',31),
(10,'2 Samuel','2 Samuel','2. Samuel',24),(11,'1 Kings','1 Rois','1. Könige',22),(12,'2 Kings','2 Rois','2. Könige',25),
(13,'1 Chronicles','1 Chroniques','1. Chronik',29),(14,'2 Chronicles','2 Chroniques','2. Chronik',36),
(15,'Ezra','Esdras','Esra',10),(16,'Nehemiah','Néhémie','Nehemia',13),(17,'Esther','Esther','Ester',10),
(18,'Job','Job','Hiob',42),(19,'Psalms','Psaumes','Psalmen',150),(20,'Proverbs','Proverbes','Sprüche',31),
(21,'Ecclesiastes','Ecclésiaste','Prediger',12),(22,'Song of Songs','Cantique des cantiques','Hoheslied',8),
(23,'Isaiah','Ésaïe','Jesaja',66),(24,'Jeremiah','Jérémie','Jeremia',52),(25,'Lamentations','Lamentations','Klagelieder',5),
(26,'Ezekiel','Ézéchiel','Hesekiel',48),(27,'Daniel','Daniel','Daniel',12),(28,'Hosea','Osée','Hosea',14),
(29,'Joel','Joël','Joel',3),(30,'Amos','Amos','Amos',9),(31,'Obadiah','Abdias','Obadja',1),(32,'Jonah','Jonas','Jona',4),
(33,'Micah','Michée','Micha',7),(34,'Nahum','Nahum','Nahum',3),(35,'Habakkuk','Habacuc','Habakuk',3),
(36,'Zephaniah','Sophonie','Zefanja',3),(37,'Haggai','Aggée','Haggai',2),(38,'Zechariah','Zacharie','Sacharja',14),
(39,'Malachi','Malachie','Maleachi',4),(40,'Matthew','Matthieu','Matthäus',28),(41,'Mark','Marc','Markus',16),
(42,'Luke','Luc','Lukas',24),(43,'John','Jean','Johannes',21),(44,'Acts','Actes','Apostelgeschichte',28),
(45,'Romans','Romains','Römer',16),(46,'1 Corinthians','1 Corinthiens','1. Korinther',16),
(47,'2 Corinthians','2 Corinthiens','2. Korinther',13),(48,'Galatians','Galates','Galater',6),
(49,'Ephesians','Éphésiens','Epheser',6),(50,'Philippians','Philippiens','Philipper',4),(51,'Colossians','Colossiens','Kolosser',4),
(52,'1 Thessalonians','1 Thessaloniciens','1. Thessalonicher',5),(53,'2 Thessalonians','2 Thessaloniciens','2. Thessalonicher',3),
(54,'1 Timothy','1 Timothée','1. Timotheus',6),(55,'2 Timothy','2 Timothée','2. Timotheus',4),(56,'Titus','Tite','Titus',3),
(57,'Philemon','Philémon','Philemon',1),(58,'Hebrews','Hébreux','Hebräer',13),(59,'James','Jacques','Jakobus',5),
(60,'1 Peter','1 Pierre','1. Petrus',5),(61,'2 Peter','2 Pierre','2. Petrus',3),(62,'1 John','1 Jean','1. Johannes',5),
(63,'2 John','2 Jean','2. Johannes',1),(64,'3 John','3 Jean','3. Johannes',1),(65,'Jude','Jude','Judas',1),
(66,'Revelation','Apocalypse','Offenbarung',22);
-- ISO 3166-1 codes and names (from Debian's iso-codes)
INSERT INTO CountryCodes(CountryCode, CountryName) VALUES
('AD','Andorra'),('AE','United Arab Emirates'),('AF','Afghanistan'),('AG','Antigua and Barbuda'),('AI','Anguilla'),
('AL','Albania'),('AM','Armenia'),('AO','Angola'),('AQ','Antarctica'),('AR','Argentina'),('AS','American Samoa'),
('AT','Austria'),('AU','Australia'),('AW','Aruba'),('AX','Åland Islands'),('AZ','Azerbaijan'),
('BA','Bosnia and Herzegovina'),('BB','Barbados'),('BD','Bangladesh'),('BE','Belgium'),('BF','Burkina Faso'),
('BG','Bulgaria'),('BH','Bahrain'),('BI','Burundi'),('BJ','Benin'),('BL','Saint Barthélemy'),('BM','Bermuda'),
('BN','Brunei Darussalam'),('BO','Bolivia'),('BQ','Bonaire, Sint Eustatius and Saba'),('BR','Brazil'),
('BS','Bahamas'),('BT','Bhutan'),('BV','Bouvet Island'),('BW','Botswana'),('BY','Belarus'),('BZ','Belize'),
('CA','Canada'),('CC','Cocos (Keeling) Islands'),('CD','Congo, The Democratic Republic of the'),
('CF','Central African Republic'),('CG','Congo'),('CH','Switzerland'),('CI','Côte d''Ivoire'),('CK','Cook Islands'),
('CL','Chile'),('CM','Cameroon'),('CN','China'),('CO','Colombia'),('CR','Costa Rica'),('CU','Cuba'),
('CV','Cabo Verde'),('CW','Curaçao'),('CX','Christmas Island'),('CY','Cyprus'),('CZ','Czechia'),('DE','Germany'),
('DJ','Djibouti'),('DK','Denmark'),('DM','Dominica'),('DO','Dominican Republic'),('DZ','Algeria'),('EC','Ecuador'),
('EE','Estonia'),('EG','Egypt'),('EH','Western Sahara'),('ER','Eritrea'),('ES','Spain'),('ET','Ethiopia'),
('FI','Finland'),('FJ','Fiji'),('FK','Falkland Islands (Malvinas)'),('FM','Micronesia, Federated States of'),
('FO','Faroe Islands'),('FR','France'),('GA','Gabon'),('GB','United Kingdom'),('GD','Grenada'),('GE','Georgia'),
('GF','French Guiana'),('GG','Guernsey'),('GH','Ghana'),('GI','Gibraltar'),('GL','Greenland'),('GM','Gambia'),
('GN','Guinea'),('GP','Guadeloupe'),('GQ','Equatorial Guinea'),('GR','Greece'),
('GS','South Georgia and the South Sandwich Islands'),('GT','Guatemala'),('GU','Guam'),('GW','Guinea-Bissau'),
('GY','Guyana'),('HK','Hong Kong'),('HM','Heard Island and McDonald Islands'),('HN','Honduras'),('HR','Croatia'),
('HT','Haiti'),('HU','Hungary'),('ID','Indonesia'),('IE','Ireland'),('IL','Israel'),('IM','Isle of Man'),
('IN','India'),('IO','British Indian Ocean Territory'),('IQ','Iraq'),('IR','Iran'),('IS','Iceland'),('IT','Italy'),
('JE','Jersey'),('JM','Jamaica'),('JO','Jordan'),('JP','Japan'),('KE','Kenya'),('KG','Kyrgyzstan'),('KH','Cambodia'),
('KI','Kiribati'),('KM','Comoros'),('KN','Saint Kitts and Nevis'),('KP','North Korea'),('KR','South Korea'),
('KW','Kuwait'),('KY','Cayman Islands'),('KZ','Kazakhstan'),('LA','Laos'),('LB','Lebanon'),('LC','Saint Lucia'),
('LI','Liechtenstein'),('LK','Sri Lanka'),('LR','Liberia'),('LS','Lesotho'),('LT','Lithuania'),('LU','Luxembourg'),
('LV','Latvia'),('LY','Libya'),('MA','Morocco'),('MC','Monaco'),('MD','Moldova'),('ME','Montenegro'),
('MF','Saint Martin (French part)'),('MG','Madagascar'),('MH','Marshall Islands'),('MK','North Macedonia'),
('ML','Mali'),('MM','Myanmar'),('MN','Mongolia'),('MO','Macao'),('MP','Northern Mariana Islands'),('MQ','Martinique'),
('MR','Mauritania'),('MS','Montserrat'),('MT','Malta'),('MU','Mauritius'),('MV','Maldives'),('MW','Malawi'),
('MX','Mexico'),('MY','Malaysia'),('MZ','Mozambique'),('NA','Namibia'),('NC','New Caledonia'),('NE','Niger'),
('NF','Norfolk Island'),('NG','Nigeria'),('NI','Nicaragua'),('NL','Netherlands'),('NO','Norway'),('NP','Nepal'),
('NR','Nauru'),('NU','Niue'),('NZ','New Zealand'),('OM','Oman'),('PA','Panama'),('PE','Peru'),
('PF','French Polynesia'),('PG','Papua New Guinea'),('PH','Philippines'),('PK','Pakistan'),('PL','Poland'),
('PM','Saint Pierre and Miquelon'),('PN','Pitcairn'),('PR','Puerto Rico'),('PS','Palestine, State of'),
('PT','Portugal'),('PW','Palau'),('PY','Paraguay'),('QA','Qatar'),('RE','Réunion'),('RO','Romania'),('RS','Serbia'),
('RU','Russian Federation'),('RW','Rwanda'),('SA','Saudi Arabia'),('SB','Solomon Islands'),('SC','Seychelles'),
('SD','Sudan'),('SE','Sweden'),('SG','Singapore'),('SH','Saint Helena, Ascension and Tristan da Cunha'),
('SI','Slovenia'),('SJ','Svalbard and Jan Mayen'),('SK','Slovakia'),('SL','Sierra Leone'),('SM','San Marino'),
('SN','Senegal'),('SO','Somalia'),('SR','Suriname'),('SS','South Sudan'),('ST','Sao Tome and Principe'),
('SV','El Salvador'),('SX','Sint Maarten (Dutch part)'),('SY','Syria'),('SZ','Eswatini'),
('TC','Turks and Caicos Islands'),('TD','Chad'),('TF','French Southern Territories'),('TG','Togo'),('TH','Thailand'),
('TJ','Tajikistan'),('TK','Tokelau'),('TL','Timor-Leste'),('TM','Turkmenistan'),('TN','Tunisia'),('TO','Tonga'),
('TR','Türkiye'),('TT','Trinidad and Tobago'),('TV','Tuvalu'),('TW','Taiwan'),('TZ','Tanzania'),('UA','Ukraine'),
('UG','Uganda'),('UM','United States Minor Outlying Islands'),('US','United States'),('UY','Uruguay'),
('UZ','Uzbekistan'),('VA','Holy See (Vatican City State)'),('VC','Saint Vincent and the Grenadines'),
('VE','Venezuela'),('VG','Virgin Islands, British'),('VI','Virgin Islands, U.S.'),('VN','Vietnam'),('VU','Vanuatu'),
('WF','Wallis and Futuna'),('WS','Samoa'),('YE','Yemen'),('YT','Mayotte'),('ZA','South Africa'),('ZM','Zambia'),
('ZW','Zimbabwe');
