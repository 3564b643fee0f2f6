-- What the forms of f_105..f_600 and f_100_Book need beyond 01_schema.sql (loaded after it, by name order).

-- f_200_Messages runs TablesNames.UserControl ("UserControl") as its users' list: SQL Server runs a batch that
-- is a bare name as that procedure. Columns DataFields.OrderNumber (unique), UserName, UserId.
CREATE PROCEDURE UserControl()
  SELECT Id AS OrderNumber, UserName, Id AS UserId FROM Users WHERE Deleted = 0 ORDER BY UserName;

-- f_100_Book adds a book and an entry through the data helpers AddNewBook and AddNewDesc/AddOrEditDesc, which
-- save a DataTable row through the command builder: the columns the helper does not set go as NULL, which
-- SQL Server would refuse as well; here the row takes each column's default instead. A new book's code is
-- its BookID (as in the seed); a new entry is no review (Orders 0), is dated (ToDate) when it is added and,
-- when it has a link, gets Link 1.
CREATE TRIGGER Books_Defaults BEFORE INSERT ON Books FOR EACH ROW
  SET NEW.Code = IF(COALESCE(NEW.Code, 0) = 0, NEW.BookID, NEW.Code),
      NEW.Auth = COALESCE(NEW.Auth, 0), NEW.Name = COALESCE(NEW.Name, ''), NEW.LatName = COALESCE(NEW.LatName, ''),
      NEW.NameSCode = COALESCE(NEW.NameSCode, ''), NEW.SCode = COALESCE(NEW.SCode, 0),
      NEW.Seria = COALESCE(NEW.Seria, 0), NEW.PartNumber = COALESCE(NEW.PartNumber, ''),
      NEW.Year = COALESCE(NEW.Year, 0), NEW.Lang = COALESCE(NEW.Lang, ''), NEW.Genre = COALESCE(NEW.Genre, 0),
      NEW.Genre2 = COALESCE(NEW.Genre2, 0), NEW.Genre3 = COALESCE(NEW.Genre3, 0),
      NEW.HasAnnot = COALESCE(NEW.HasAnnot, 0), NEW.Lat1 = COALESCE(NEW.Lat1, ''), NEW.Lat2 = COALESCE(NEW.Lat2, ''),
      NEW.HCode = COALESCE(NEW.HCode, 0), NEW.Exclude = COALESCE(NEW.Exclude, 0), NEW.Rating = COALESCE(NEW.Rating, 0),
      NEW.RatingNum = COALESCE(NEW.RatingNum, 0), NEW.ToDate = COALESCE(NEW.ToDate, ''),
      NEW.OtvetstvEdit = COALESCE(NEW.OtvetstvEdit, 0), NEW.Modified = COALESCE(NEW.Modified, NOW(3));

CREATE TRIGGER Descriptions_Defaults BEFORE INSERT ON Descriptions FOR EACH ROW
  SET NEW.Orders = COALESCE(NEW.Orders, 0),
      NEW.FDate = COALESCE(NEW.FDate, NOW(3)), NEW.ToDate = COALESCE(NEW.ToDate, NEW.FDate),
      NEW.Part = COALESCE(NEW.Part, ''), NEW.Lang = COALESCE(NEW.Lang, ''),
      NEW.Fmt = COALESCE(NEW.Fmt, ''), NEW.Year = COALESCE(NEW.Year, ''), NEW.Publisher = COALESCE(NEW.Publisher, ''),
      NEW.Edition = COALESCE(NEW.Edition, ''), NEW.Workers = COALESCE(NEW.Workers, ''), NEW.Notes = COALESCE(NEW.Notes, ''),
      NEW.HasLink = COALESCE(NEW.HasLink, ''), NEW.Link = COALESCE(NEW.Link, IF(COALESCE(NEW.HasLink, '') = '', 0, 1)),
      NEW.RatingNum = COALESCE(NEW.RatingNum, 0), NEW.Rating = COALESCE(NEW.Rating, 0), NEW.Hidden = COALESCE(NEW.Hidden, 0);
