-- Change kitchen: properties belong to no kitchen, so property {1} ({2}) stays the same.
SELECT TOP 1 mnpropid FROM TMnProp WHERE mnpropid = {1}
