-- Database schema of the admin site (SQL Server types; the start creates it when the database is new).
CREATE TABLE IF NOT EXISTS [dbo].[UserLevels] ([UserLevelID] int PRIMARY KEY, [UserLevelName] nvarchar(80) NOT NULL);
CREATE TABLE IF NOT EXISTS [dbo].[UserLevelPermissions] ([UserLevelID] int NOT NULL, [TableName] nvarchar(80) NOT NULL, [Permission] int NOT NULL, PRIMARY KEY ([UserLevelID], [TableName]));
CREATE TABLE IF NOT EXISTS [dbo].[Users] ([UserID] integer PRIMARY KEY, [FullName] nvarchar(100), [UserName] nvarchar(50) NOT NULL UNIQUE, [Password] nvarchar(50) NOT NULL, [UserLevel] int NOT NULL);
CREATE TABLE IF NOT EXISTS [dbo].[Language] ([LanguageID] integer PRIMARY KEY, [LanguageName] nvarchar(50) NOT NULL);
CREATE TABLE IF NOT EXISTS [dbo].[CityDictionary] ([DictionaryID] integer PRIMARY KEY, [CityID] int, [LanguageID] int, [Name] nvarchar(200), [Summary] nvarchar(4000), [Details] nvarchar(4000), [UserID_Add] int, [Date_Add] datetime, [UserID_Edit] int, [Date_Edit] datetime);
CREATE TABLE IF NOT EXISTS [dbo].[TransportCompany] ([TransportCompanyID] integer PRIMARY KEY, [TransportCompanyName] nvarchar(200), [Sort] int, [Show] bit, [UserID_Add] int, [Date_Add] datetime, [UserID_Edit] int, [Date_Edit] datetime);
CREATE TABLE IF NOT EXISTS [dbo].[Company_About] ([AboutID] integer PRIMARY KEY, [Title_Unused] nvarchar(200), [Sort] int, [Show] bit);
CREATE TABLE IF NOT EXISTS [dbo].[CompanyTerms] ([CompanyID] integer PRIMARY KEY, [Name_Unused] nvarchar(200));
CREATE TABLE IF NOT EXISTS [dbo].[HomeSection] ([SectionID] integer PRIMARY KEY, [Title_AR] nvarchar(200), [Title_EN] nvarchar(200), [Sort_AR] int, [Sort_EN] int, [Show_AR] bit, [Show_EN] bit, [Special_AR] bit, [Special_EN] bit);
