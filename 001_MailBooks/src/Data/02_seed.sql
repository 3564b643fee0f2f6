-- Seed data: the plainest content the jobs need (more than one row in every list).
-- Passwords and e-mails are encrypted with the program's own ms_Crypto.EnCryptor and key MailBooksKey.
-- Accounts (name / password / e-mail):
--   1 Developer1 / Dev1Pass / dev1@mailbooks.test       developer
--   2 Administrator / Adm2Pass / admin@mailbooks.test   administrator
--   3 Developer3 / Dev3Pass / dev3@mailbooks.test       developer
--   4 Reader4 / Read4Pass / reader4@mailbooks.test      user
--   5 Moderator5 / Mod5Pass / moder5@mailbooks.test     user with edit and delete rights (moderator)

INSERT INTO Users (Id, UserID, UserName, UserPass, UserEMail, xName, Pass, Mail, Cpass, Cmail, IsManager, LastUpdate) VALUES
 (1, 1, 'Developer1', 'DH+NBDA/wSDI4//uHD6P1Q==', 'Yw17rqbJTYz9RqkgtyxxCnWP8ieYc9B+', 'Developer1',
  'DH+NBDA/wSDI4//uHD6P1Q==', 'Yw17rqbJTYz9RqkgtyxxCnWP8ieYc9B+', 'DH+NBDA/wSDI4//uHD6P1Q==', 'Yw17rqbJTYz9RqkgtyxxCnWP8ieYc9B+', 1, GETDATE()),
 (2, 2, 'Administrator', 'Uof4CbGpxUjI4//uHD6P1Q==', 'w04MXiJzBXK8Tvf4te+f8w5l5vDAIfIF', 'Administrator',
  'Uof4CbGpxUjI4//uHD6P1Q==', 'w04MXiJzBXK8Tvf4te+f8w5l5vDAIfIF', 'Uof4CbGpxUjI4//uHD6P1Q==', 'w04MXiJzBXK8Tvf4te+f8w5l5vDAIfIF', 1, GETDATE()),
 (3, 3, 'Developer3', '15n4L7mxYIjI4//uHD6P1Q==', 'AVYB9PTq4Rr9RqkgtyxxCnWP8ieYc9B+', 'Developer3',
  '15n4L7mxYIjI4//uHD6P1Q==', 'AVYB9PTq4Rr9RqkgtyxxCnWP8ieYc9B+', '15n4L7mxYIjI4//uHD6P1Q==', 'AVYB9PTq4Rr9RqkgtyxxCnWP8ieYc9B+', 1, GETDATE()),
 (4, 4, 'Reader4', '1tLMUwvhfLIXMjI4V6VKGQ==', 'taRvLMZ/HNaJdGBtRnxxcMmJIdg7OJfG', 'Reader4',
  '1tLMUwvhfLIXMjI4V6VKGQ==', 'taRvLMZ/HNaJdGBtRnxxcMmJIdg7OJfG', '1tLMUwvhfLIXMjI4V6VKGQ==', 'taRvLMZ/HNaJdGBtRnxxcMmJIdg7OJfG', 0, GETDATE()),
 (5, 5, 'Moderator5', 'ZI5spugRPQzI4//uHD6P1Q==', 'RRmTd9gFU9uXdXDYE/ViSTlAqXFmpU5n', 'Moderator5',
  'ZI5spugRPQzI4//uHD6P1Q==', 'RRmTd9gFU9uXdXDYE/ViSTlAqXFmpU5n', 'ZI5spugRPQzI4//uHD6P1Q==', 'RRmTd9gFU9uXdXDYE/ViSTlAqXFmpU5n', 0, GETDATE());

INSERT INTO UserRights (UserID, TaskID) VALUES
 (1, 201010000), (3, 201010000), (5, 203030000), (5, 203050000), (5, 201010000);

INSERT INTO Names (Code, FullName, LatName, PeopleSCode) VALUES
 (1, 'Иван Вазов', 'IVANVAZOV', 'ВАЗОВ'),
 (2, 'Антон Чехов', 'ANTON''EHOV', 'ЧЕХОВ'),
 (3, 'Agatha Christie', 'AGATHACHRISTIE', 'CHRISTIE'),
 (4, 'Александр Пушкин', 'ALEKSANDRPU''''KIN', 'ПУШКИН'),
 (5, 'Jules Verne', 'JULESVERNE', 'VERNE');

INSERT INTO Seria (Code, Name, Lng, Auth) VALUES
 (1, 'Епопея', 'BG', 1),
 (2, 'Hercule Poirot', 'EN', 3),
 (3, 'Voyages extraordinaires', 'EN', 5);

INSERT INTO Genres (GenreID, Genre, CatID, PubName) VALUES
 (1, 'Fiction', 1, 'Fiction'), (2, 'Detective', 1, 'Detective'), (3, 'Adventure', 1, 'Adventure');
INSERT INTO Subjects (SubjectID, GenreID, Subject, PubID, PubName) VALUES
 (1, 1, 'Classic', 1, 'Classic'), (2, 1, 'Novel', 1, 'Novel'), (3, 2, 'Mystery', 2, 'Mystery'), (4, 3, 'Travel', 3, 'Travel');

INSERT INTO Books (BookID, Code, Auth, Name, LatName, Seria, PartNumber, Year, Lang, Genre, HasAnnot, Annotation, OtvetstvEdit, LastInsert) VALUES
 (1, 1, 1, 'Под игото', 'PODIGOTO', 0, '', 1894, 'BG', 1, 1, 'Роман за Априлското въстание.', 1, GETDATE()),
 (2, 2, 1, 'Епопея на забравените', 'EPOPE''NAZABRAVENITE', 1, '1', 1884, 'BG', 1, 0, NULL, 1, GETDATE()),
 (3, 3, 2, 'Три сестры', 'TRISESTRY', 0, '', 1901, 'RU', 1, 0, NULL, 1, GETDATE()),
 (4, 4, 3, 'Murder on the Orient Express', 'MURDERONTHEORIENTEXPRESS', 2, '10', 1934, 'EN', 2, 1, 'Poirot on a snowbound train.', 3, GETDATE()),
 (5, 5, 3, 'The A.B.C. Murders', 'THEABCMURDERS', 2, '13', 1936, 'EN', 2, 0, NULL, 3, GETDATE()),
 (6, 6, 4, 'Пиковая дама', 'PIKOVA''DAMA', 0, '', 1834, 'RU', 1, 0, NULL, 1, GETDATE()),
 (7, 7, 5, 'Twenty Thousand Leagues Under the Seas', 'TWENTYTHOUSANDLEAGUESUNDERTHESEAS', 3, '6', 1870, 'EN', 3, 0, NULL, 3, GETDATE()),
 (8, 8, 5, 'Around the World in Eighty Days', 'AROUNDTHEWORLDINEIGHTYDAYS', 3, '11', 1872, 'EN', 3, 0, NULL, 3, GETDATE());

INSERT INTO Annotations (BookID, Annot) VALUES
 (1, 'Роман за Априлското въстание.'), (4, 'Poirot on a snowbound train.');

INSERT INTO Descriptions (DescID, BookID, UserID, Orders, Lang, Fmt, Year, Publisher, Workers, Notes) VALUES
 (1, 1, 1, 0, 'BG', 'PDF', '1981', 'Български писател', '', ''),
 (2, 2, 1, 0, 'BG', 'FB2', '1975', 'Народна култура', '', ''),
 (3, 4, 1, 0, 'EN', 'EPUB', '2011', 'HarperCollins', '', ''),
 (4, 3, 3, 0, 'RU', 'DJVU', '1985', 'Художественная литература', '', ''),
 (5, 6, 3, 0, 'RU', 'PDF', '1978', 'Детская литература', '', ''),
 (6, 5, 4, 0, 'EN', 'PDF', '2001', 'HarperCollins', '', ''),
 (7, 7, 4, 0, 'EN', 'EPUB', '1998', 'Penguin', '', ''),
 (8, 8, 2, 0, 'EN', 'FB2', '2004', 'Penguin', '', ''),
 (9, 1, 5, 0, 'BG', 'EPUB', '2010', 'Захарий Стоянов', '', '');

INSERT INTO Links (DescID, Link) VALUES
 (1, 'https://example.org/vazov'), (3, 'https://example.org/christie');

INSERT INTO BannedBooks (BookID, Book, Reason, DisUsers, DisType, DisDate) VALUES
 (5, 'The A.B.C. Murders', 'Reason', '1,3', 0, ''),
 (6, 'Пиковая дама', 'Reason', '', 8, '2001-01-01');

INSERT INTO InfoTexts (Num, InfoText, InfoPath) VALUES
 (1, 'InfoText1', 'https://example.org/info1'), (2, 'InfoText2', 'https://example.org/info2');

INSERT INTO ActionsLogMB (RCTS, Send, TryDate, Access, SavedMin, TimeIn, TimeOut, NewItem, Created, Updated, AppVer, DbVer, OS, UserID) VALUES
 ('0', 0, '2024-01-10', 'Δείξε', '0', 0, '', 0, 0, 0, '1.0.0.0', '', 'Linux --64 bit', 1),
 ('1', 0, '2024-01-11', 'Δείξε', '0', 0, '', 0, 0, 0, '1.0.0.0', '', 'Linux --64 bit', 3);
