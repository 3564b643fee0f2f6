-- What the moderator's editor f_105_MainBooks needs beyond 01_schema.sql and 60-forms.sql.

-- f_105 edits a book's series by its name (txtSeria, the series picker SelectSeria gives a name): Books keeps
-- the name beside the code. A changed name points the book at that series (a new name adds the series);
-- a changed code (f_100_Book, f_107_OwnerBook) takes its series' name.
ALTER TABLE Books ADD SeriaName VARCHAR(200) NULL;
UPDATE Books b LEFT JOIN Seria s ON s.Code = b.Seria SET b.SeriaName = COALESCE(s.Name, '');

CREATE TRIGGER Books_SeriaName_Ins BEFORE INSERT ON Books FOR EACH ROW FOLLOWS Books_Defaults
  SET NEW.SeriaName = COALESCE((SELECT s.Name FROM Seria s WHERE s.Code = NEW.Seria), '');

DELIMITER //
CREATE TRIGGER Books_SeriaName_Upd BEFORE UPDATE ON Books FOR EACH ROW
BEGIN
  IF NOT (NEW.SeriaName <=> OLD.SeriaName) THEN
    SET NEW.Seria = COALESCE((SELECT s.Code FROM Seria s WHERE s.Name = NEW.SeriaName ORDER BY s.Code LIMIT 1), 0);
    IF NEW.Seria = 0 AND COALESCE(NEW.SeriaName, '') <> '' THEN
      INSERT INTO Seria (Name, Lng, Auth) VALUES (NEW.SeriaName, NEW.Lang, NEW.Auth);
      SET NEW.Seria = LAST_INSERT_ID();
    END IF;
  ELSEIF NEW.Seria <> OLD.Seria THEN
    SET NEW.SeriaName = COALESCE((SELECT s.Name FROM Seria s WHERE s.Code = NEW.Seria), '');
  END IF;
END//
DELIMITER ;

-- The genres picked in f_600_Genres are saved as their text ("Classic;Novel") in Books.Genre, as f_105 and
-- AddNewBook write it; a number written by UpdBooks stays a number.
ALTER TABLE Books MODIFY Genre VARCHAR(100) NOT NULL DEFAULT '0';

-- f_105 reads the book's annotation row (Annotations, its cTables.B_Sua) and closes when there is none: every
-- book has one. The row keeps the book's series name (NameOfSeria): f_105 renames a series for all its books
-- there, and a name written in either table is the other's too.
ALTER TABLE Annotations ADD NameOfSeria VARCHAR(200) NULL;
UPDATE Annotations a JOIN Books b ON b.BookID = a.BookID SET a.NameOfSeria = b.SeriaName;
INSERT INTO Annotations (BookID, Annot, NameOfSeria)
  SELECT b.BookID, '', b.SeriaName FROM Books b WHERE NOT EXISTS (SELECT 1 FROM Annotations a WHERE a.BookID = b.BookID);
CREATE TRIGGER Books_Annotation_Ins AFTER INSERT ON Books FOR EACH ROW
  INSERT IGNORE INTO Annotations (BookID, Annot, NameOfSeria) VALUES (NEW.BookID, '', NEW.SeriaName);

-- Each trigger writes only where the other table still differs, so neither runs the other's write back (MariaDB
-- refuses a trigger that writes the table its own statement is writing).
DELIMITER //
CREATE TRIGGER Books_Annotation_Seria AFTER UPDATE ON Books FOR EACH ROW
BEGIN
  IF EXISTS (SELECT 1 FROM Annotations WHERE BookID = NEW.BookID AND NOT (NameOfSeria <=> NEW.SeriaName)) THEN
    UPDATE Annotations SET NameOfSeria = NEW.SeriaName WHERE BookID = NEW.BookID;
  END IF;
END//
CREATE TRIGGER Annotations_Seria AFTER UPDATE ON Annotations FOR EACH ROW
BEGIN
  IF EXISTS (SELECT 1 FROM Books WHERE BookID = NEW.BookID AND NOT (SeriaName <=> NEW.NameOfSeria)) THEN
    UPDATE Books SET SeriaName = NEW.NameOfSeria WHERE BookID = NEW.BookID;
  END IF;
END//
DELIMITER ;

-- f_105 clears a book's annotation flag with an empty text ("") and sets it with 1, in the book row and in the
-- main list's row (DT_Main).
ALTER TABLE Books MODIFY HasAnnot VARCHAR(10) NOT NULL DEFAULT '0';
