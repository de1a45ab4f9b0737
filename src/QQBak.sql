-- The tables of QQBak.mdb, with the names that the program's SQL uses.
CREATE TABLE Config (QQ TEXT, GetType TEXT, BakType TEXT, ExpType TEXT, IsDownPic YESNO, BlogEffect TEXT, JiQiMa TEXT, Ver TEXT, SN TEXT);
CREATE TABLE Art (Id INTEGER PRIMARY KEY AUTOINCREMENT, QQ TEXT, ArtTitle TEXT, ArtBlogId INTEGER, ArtClass TEXT, ArtContent TEXT, ArtPubTime TEXT, ArtReNum INTEGER, BakTime TEXT);
