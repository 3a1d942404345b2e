class Broken
  def missing_end
    puts 'no end here'

