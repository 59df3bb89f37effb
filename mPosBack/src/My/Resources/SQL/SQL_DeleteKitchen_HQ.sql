-- SQL_DeleteKitchen_HQ: for head office, per grouped branch, deletes a department of a branch with its categories, or answers the message while it still holds menu items
IF EXISTS(SELECT * FROM TMnItem WHERE ktnid={0} AND bchid={2}) OR EXISTS(SELECT * FROM TStoItmAcc WHERE ktnid={0} AND bchid={2}) BEGIN SELECT N'{1}' RETURN END
BEGIN TRANSACTION
DELETE TMnCat WHERE ktnid={0} AND bchid={2}
DELETE TStoItmCat WHERE ktnid={0} AND bchid={2}
DELETE TKitchen WHERE ktnid={0} AND bchid={2}
COMMIT TRANSACTION
SELECT 1
